<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAlarmDescription = New System.Windows.Forms.Label()
        Me.lblChargingMain = New System.Windows.Forms.Label()
        Me.lblChargingBU = New System.Windows.Forms.Label()
        Me.lblCharger = New System.Windows.Forms.Label()
        Me.lblVoltageUnits = New System.Windows.Forms.Label()
        Me.lblTempUnits = New System.Windows.Forms.Label()
        Me.lblFireAlarm = New System.Windows.Forms.Label()
        Me.lblMeter0_TrendVector = New System.Windows.Forms.Label()
        Me.lblMeter1_TrendVector = New System.Windows.Forms.Label()
        Me.lblTempAction = New System.Windows.Forms.Label()
        Me.lblMeter0Indicator = New System.Windows.Forms.Label()
        Me.lblMeter1Indicator = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblTemperature = New System.Windows.Forms.Label()
        Me.lblVoltage = New System.Windows.Forms.Label()
        Me.lblVoltageValue = New System.Windows.Forms.Label()
        Me.lblTempValue = New System.Windows.Forms.Label()
        Me.lblComputer = New System.Windows.Forms.Label()
        Me.btnSwitch5 = New System.Windows.Forms.Button()
        Me.btnSwitch4 = New System.Windows.Forms.Button()
        Me.btnSwitch3 = New System.Windows.Forms.Button()
        Me.btnSwitch2 = New System.Windows.Forms.Button()
        Me.lblSwitch5 = New System.Windows.Forms.Label()
        Me.lblSwitch4 = New System.Windows.Forms.Label()
        Me.lblSwitch3 = New System.Windows.Forms.Label()
        Me.lblSwitch2 = New System.Windows.Forms.Label()
        Me.lblSwitch1 = New System.Windows.Forms.Label()
        Me.btnSwitch1 = New System.Windows.Forms.Button()
        Me.lblDCPlus = New System.Windows.Forms.Label()
        Me.lblDCMin = New System.Windows.Forms.Label()
        Me.lblACMain = New System.Windows.Forms.Label()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.ls_charging_4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.RectCharger = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ls_charging_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls_charging_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls_charging_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.RectFireAlarm = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectTempAction = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter0_1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter0_2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter0_3 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter0_4 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter0_5 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter1_5 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter1_4 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter1_3 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter1_2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMeter1_1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.lsDCPlusLeft = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.RectTemperature = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectVoltage = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ls9_4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls9_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls9_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls9_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls7_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls6_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_bat2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_bat1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_bat3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_bat4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_bat4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_bat3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_bat1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_bat2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Rect5 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Rect4 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectComputer = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ls5_8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_contact2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_contact1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls5_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_contact2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_contact1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls4_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_contact2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_contact1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls3_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_contact2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_contact1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls2_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_contact2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_contact1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Rect1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ls1_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_8 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ls1_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lsDCMin = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lsDCPlusRight = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lsACMains = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLogfileFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSettingsFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProbleemoplosingsinformatieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GotoWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.OSMonitorInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrBoard = New System.Windows.Forms.Timer(Me.components)
        Me.tmrEveryMinute = New System.Windows.Forms.Timer(Me.components)
        Me.tmrEverySecond = New System.Windows.Forms.Timer(Me.components)
        Me.TimezoneInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Black
        Me.GroupBox1.Controls.Add(Me.lblAlarmDescription)
        Me.GroupBox1.Controls.Add(Me.lblChargingMain)
        Me.GroupBox1.Controls.Add(Me.lblChargingBU)
        Me.GroupBox1.Controls.Add(Me.lblCharger)
        Me.GroupBox1.Controls.Add(Me.lblVoltageUnits)
        Me.GroupBox1.Controls.Add(Me.lblTempUnits)
        Me.GroupBox1.Controls.Add(Me.lblFireAlarm)
        Me.GroupBox1.Controls.Add(Me.lblMeter0_TrendVector)
        Me.GroupBox1.Controls.Add(Me.lblMeter1_TrendVector)
        Me.GroupBox1.Controls.Add(Me.lblTempAction)
        Me.GroupBox1.Controls.Add(Me.lblMeter0Indicator)
        Me.GroupBox1.Controls.Add(Me.lblMeter1Indicator)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.lblTemperature)
        Me.GroupBox1.Controls.Add(Me.lblVoltage)
        Me.GroupBox1.Controls.Add(Me.lblVoltageValue)
        Me.GroupBox1.Controls.Add(Me.lblTempValue)
        Me.GroupBox1.Controls.Add(Me.lblComputer)
        Me.GroupBox1.Controls.Add(Me.btnSwitch5)
        Me.GroupBox1.Controls.Add(Me.btnSwitch4)
        Me.GroupBox1.Controls.Add(Me.btnSwitch3)
        Me.GroupBox1.Controls.Add(Me.btnSwitch2)
        Me.GroupBox1.Controls.Add(Me.lblSwitch5)
        Me.GroupBox1.Controls.Add(Me.lblSwitch4)
        Me.GroupBox1.Controls.Add(Me.lblSwitch3)
        Me.GroupBox1.Controls.Add(Me.lblSwitch2)
        Me.GroupBox1.Controls.Add(Me.lblSwitch1)
        Me.GroupBox1.Controls.Add(Me.btnSwitch1)
        Me.GroupBox1.Controls.Add(Me.lblDCPlus)
        Me.GroupBox1.Controls.Add(Me.lblDCMin)
        Me.GroupBox1.Controls.Add(Me.lblACMain)
        Me.GroupBox1.Controls.Add(Me.ShapeContainer2)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Red
        Me.GroupBox1.Location = New System.Drawing.Point(1, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(794, 499)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "System overview"
        '
        'lblAlarmDescription
        '
        Me.lblAlarmDescription.AutoSize = True
        Me.lblAlarmDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlarmDescription.Location = New System.Drawing.Point(37, 459)
        Me.lblAlarmDescription.Name = "lblAlarmDescription"
        Me.lblAlarmDescription.Size = New System.Drawing.Size(187, 24)
        Me.lblAlarmDescription.TabIndex = 32
        Me.lblAlarmDescription.Text = "Current Alarm : ....."
        '
        'lblChargingMain
        '
        Me.lblChargingMain.AutoSize = True
        Me.lblChargingMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChargingMain.Location = New System.Drawing.Point(256, 353)
        Me.lblChargingMain.Name = "lblChargingMain"
        Me.lblChargingMain.Size = New System.Drawing.Size(55, 16)
        Me.lblChargingMain.TabIndex = 31
        Me.lblChargingMain.Text = "Label1"
        '
        'lblChargingBU
        '
        Me.lblChargingBU.AutoSize = True
        Me.lblChargingBU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChargingBU.Location = New System.Drawing.Point(147, 363)
        Me.lblChargingBU.Name = "lblChargingBU"
        Me.lblChargingBU.Size = New System.Drawing.Size(55, 16)
        Me.lblChargingBU.TabIndex = 30
        Me.lblChargingBU.Text = "Label1"
        '
        'lblCharger
        '
        Me.lblCharger.AutoSize = True
        Me.lblCharger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCharger.Location = New System.Drawing.Point(680, 162)
        Me.lblCharger.Name = "lblCharger"
        Me.lblCharger.Size = New System.Drawing.Size(55, 16)
        Me.lblCharger.TabIndex = 29
        Me.lblCharger.Text = "Label1"
        '
        'lblVoltageUnits
        '
        Me.lblVoltageUnits.AutoSize = True
        Me.lblVoltageUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoltageUnits.Location = New System.Drawing.Point(298, 145)
        Me.lblVoltageUnits.Name = "lblVoltageUnits"
        Me.lblVoltageUnits.Size = New System.Drawing.Size(44, 16)
        Me.lblVoltageUnits.TabIndex = 28
        Me.lblVoltageUnits.Text = "47.11"
        '
        'lblTempUnits
        '
        Me.lblTempUnits.AutoSize = True
        Me.lblTempUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempUnits.Location = New System.Drawing.Point(444, 131)
        Me.lblTempUnits.Name = "lblTempUnits"
        Me.lblTempUnits.Size = New System.Drawing.Size(44, 16)
        Me.lblTempUnits.TabIndex = 18
        Me.lblTempUnits.Text = "47.11"
        '
        'lblFireAlarm
        '
        Me.lblFireAlarm.AutoSize = True
        Me.lblFireAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFireAlarm.Location = New System.Drawing.Point(506, 93)
        Me.lblFireAlarm.Name = "lblFireAlarm"
        Me.lblFireAlarm.Size = New System.Drawing.Size(45, 13)
        Me.lblFireAlarm.TabIndex = 25
        Me.lblFireAlarm.Text = "Label1"
        '
        'lblMeter0_TrendVector
        '
        Me.lblMeter0_TrendVector.AutoSize = True
        Me.lblMeter0_TrendVector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeter0_TrendVector.ForeColor = System.Drawing.Color.White
        Me.lblMeter0_TrendVector.Location = New System.Drawing.Point(263, 161)
        Me.lblMeter0_TrendVector.Name = "lblMeter0_TrendVector"
        Me.lblMeter0_TrendVector.Size = New System.Drawing.Size(32, 16)
        Me.lblMeter0_TrendVector.TabIndex = 26
        Me.lblMeter0_TrendVector.Text = "vvv"
        '
        'lblMeter1_TrendVector
        '
        Me.lblMeter1_TrendVector.AutoSize = True
        Me.lblMeter1_TrendVector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeter1_TrendVector.ForeColor = System.Drawing.Color.White
        Me.lblMeter1_TrendVector.Location = New System.Drawing.Point(404, 162)
        Me.lblMeter1_TrendVector.Name = "lblMeter1_TrendVector"
        Me.lblMeter1_TrendVector.Size = New System.Drawing.Size(32, 16)
        Me.lblMeter1_TrendVector.TabIndex = 25
        Me.lblMeter1_TrendVector.Text = "^^^"
        '
        'lblTempAction
        '
        Me.lblTempAction.AutoSize = True
        Me.lblTempAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempAction.Location = New System.Drawing.Point(396, 34)
        Me.lblTempAction.Name = "lblTempAction"
        Me.lblTempAction.Size = New System.Drawing.Size(45, 13)
        Me.lblTempAction.TabIndex = 24
        Me.lblTempAction.Text = "Label1"
        '
        'lblMeter0Indicator
        '
        Me.lblMeter0Indicator.AutoSize = True
        Me.lblMeter0Indicator.ForeColor = System.Drawing.Color.White
        Me.lblMeter0Indicator.Location = New System.Drawing.Point(250, 117)
        Me.lblMeter0Indicator.Name = "lblMeter0Indicator"
        Me.lblMeter0Indicator.Size = New System.Drawing.Size(9, 13)
        Me.lblMeter0Indicator.TabIndex = 23
        Me.lblMeter0Indicator.Text = "|"
        '
        'lblMeter1Indicator
        '
        Me.lblMeter1Indicator.AutoSize = True
        Me.lblMeter1Indicator.ForeColor = System.Drawing.Color.White
        Me.lblMeter1Indicator.Location = New System.Drawing.Point(402, 117)
        Me.lblMeter1Indicator.Name = "lblMeter1Indicator"
        Me.lblMeter1Indicator.Size = New System.Drawing.Size(9, 13)
        Me.lblMeter1Indicator.TabIndex = 22
        Me.lblMeter1Indicator.Text = "|"
        '
        'Button2
        '
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(513, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 27)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "Connect"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(633, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 28)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "Disconnect"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lblTemperature
        '
        Me.lblTemperature.AutoSize = True
        Me.lblTemperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemperature.ForeColor = System.Drawing.Color.Yellow
        Me.lblTemperature.Location = New System.Drawing.Point(404, 97)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(44, 16)
        Me.lblTemperature.TabIndex = 19
        Me.lblTemperature.Text = "47.11"
        '
        'lblVoltage
        '
        Me.lblVoltage.AutoSize = True
        Me.lblVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoltage.ForeColor = System.Drawing.Color.Yellow
        Me.lblVoltage.Location = New System.Drawing.Point(256, 97)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(36, 16)
        Me.lblVoltage.TabIndex = 18
        Me.lblVoltage.Text = "12.4"
        '
        'lblVoltageValue
        '
        Me.lblVoltageValue.AutoSize = True
        Me.lblVoltageValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoltageValue.ForeColor = System.Drawing.Color.Green
        Me.lblVoltageValue.Location = New System.Drawing.Point(265, 145)
        Me.lblVoltageValue.Name = "lblVoltageValue"
        Me.lblVoltageValue.Size = New System.Drawing.Size(36, 16)
        Me.lblVoltageValue.TabIndex = 17
        Me.lblVoltageValue.Text = "12.4"
        '
        'lblTempValue
        '
        Me.lblTempValue.AutoSize = True
        Me.lblTempValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempValue.Location = New System.Drawing.Point(404, 145)
        Me.lblTempValue.Name = "lblTempValue"
        Me.lblTempValue.Size = New System.Drawing.Size(44, 16)
        Me.lblTempValue.TabIndex = 17
        Me.lblTempValue.Text = "47.11"
        '
        'lblComputer
        '
        Me.lblComputer.AutoSize = True
        Me.lblComputer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComputer.Location = New System.Drawing.Point(107, 115)
        Me.lblComputer.Name = "lblComputer"
        Me.lblComputer.Size = New System.Drawing.Size(69, 15)
        Me.lblComputer.TabIndex = 16
        Me.lblComputer.Text = "Computer"
        '
        'btnSwitch5
        '
        Me.btnSwitch5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwitch5.Location = New System.Drawing.Point(581, 257)
        Me.btnSwitch5.Name = "btnSwitch5"
        Me.btnSwitch5.Size = New System.Drawing.Size(56, 42)
        Me.btnSwitch5.TabIndex = 13
        Me.btnSwitch5.Text = "Button1"
        Me.btnSwitch5.UseVisualStyleBackColor = True
        '
        'btnSwitch4
        '
        Me.btnSwitch4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwitch4.Location = New System.Drawing.Point(461, 263)
        Me.btnSwitch4.Name = "btnSwitch4"
        Me.btnSwitch4.Size = New System.Drawing.Size(56, 42)
        Me.btnSwitch4.TabIndex = 12
        Me.btnSwitch4.Text = "Button1"
        Me.btnSwitch4.UseVisualStyleBackColor = True
        '
        'btnSwitch3
        '
        Me.btnSwitch3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwitch3.Location = New System.Drawing.Point(309, 257)
        Me.btnSwitch3.Name = "btnSwitch3"
        Me.btnSwitch3.Size = New System.Drawing.Size(56, 42)
        Me.btnSwitch3.TabIndex = 11
        Me.btnSwitch3.Text = "Button1"
        Me.btnSwitch3.UseVisualStyleBackColor = True
        '
        'btnSwitch2
        '
        Me.btnSwitch2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwitch2.Location = New System.Drawing.Point(180, 257)
        Me.btnSwitch2.Name = "btnSwitch2"
        Me.btnSwitch2.Size = New System.Drawing.Size(56, 42)
        Me.btnSwitch2.TabIndex = 10
        Me.btnSwitch2.Text = "Button1"
        Me.btnSwitch2.UseVisualStyleBackColor = True
        '
        'lblSwitch5
        '
        Me.lblSwitch5.AutoSize = True
        Me.lblSwitch5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSwitch5.Location = New System.Drawing.Point(536, 339)
        Me.lblSwitch5.Name = "lblSwitch5"
        Me.lblSwitch5.Size = New System.Drawing.Size(55, 16)
        Me.lblSwitch5.TabIndex = 9
        Me.lblSwitch5.Text = "Label1"
        '
        'lblSwitch4
        '
        Me.lblSwitch4.AutoSize = True
        Me.lblSwitch4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSwitch4.Location = New System.Drawing.Point(409, 339)
        Me.lblSwitch4.Name = "lblSwitch4"
        Me.lblSwitch4.Size = New System.Drawing.Size(55, 16)
        Me.lblSwitch4.TabIndex = 8
        Me.lblSwitch4.Text = "Label1"
        '
        'lblSwitch3
        '
        Me.lblSwitch3.AutoSize = True
        Me.lblSwitch3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSwitch3.Location = New System.Drawing.Point(277, 383)
        Me.lblSwitch3.Name = "lblSwitch3"
        Me.lblSwitch3.Size = New System.Drawing.Size(55, 16)
        Me.lblSwitch3.TabIndex = 7
        Me.lblSwitch3.Text = "Label1"
        '
        'lblSwitch2
        '
        Me.lblSwitch2.AutoSize = True
        Me.lblSwitch2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSwitch2.Location = New System.Drawing.Point(163, 332)
        Me.lblSwitch2.Name = "lblSwitch2"
        Me.lblSwitch2.Size = New System.Drawing.Size(55, 16)
        Me.lblSwitch2.TabIndex = 6
        Me.lblSwitch2.Text = "Label1"
        '
        'lblSwitch1
        '
        Me.lblSwitch1.AutoSize = True
        Me.lblSwitch1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSwitch1.Location = New System.Drawing.Point(602, 164)
        Me.lblSwitch1.Name = "lblSwitch1"
        Me.lblSwitch1.Size = New System.Drawing.Size(55, 16)
        Me.lblSwitch1.TabIndex = 5
        Me.lblSwitch1.Text = "Label1"
        '
        'btnSwitch1
        '
        Me.btnSwitch1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSwitch1.Location = New System.Drawing.Point(679, 84)
        Me.btnSwitch1.Name = "btnSwitch1"
        Me.btnSwitch1.Size = New System.Drawing.Size(56, 42)
        Me.btnSwitch1.TabIndex = 4
        Me.btnSwitch1.Text = "Button1"
        Me.btnSwitch1.UseVisualStyleBackColor = True
        '
        'lblDCPlus
        '
        Me.lblDCPlus.AutoSize = True
        Me.lblDCPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDCPlus.ForeColor = System.Drawing.Color.Yellow
        Me.lblDCPlus.Location = New System.Drawing.Point(38, 218)
        Me.lblDCPlus.Name = "lblDCPlus"
        Me.lblDCPlus.Size = New System.Drawing.Size(38, 15)
        Me.lblDCPlus.TabIndex = 3
        Me.lblDCPlus.Text = "DC +"
        '
        'lblDCMin
        '
        Me.lblDCMin.AutoSize = True
        Me.lblDCMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDCMin.ForeColor = System.Drawing.Color.Yellow
        Me.lblDCMin.Location = New System.Drawing.Point(52, 422)
        Me.lblDCMin.Name = "lblDCMin"
        Me.lblDCMin.Size = New System.Drawing.Size(35, 15)
        Me.lblDCMin.TabIndex = 2
        Me.lblDCMin.Text = "DC -"
        '
        'lblACMain
        '
        Me.lblACMain.AutoSize = True
        Me.lblACMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACMain.ForeColor = System.Drawing.Color.Yellow
        Me.lblACMain.Location = New System.Drawing.Point(38, 85)
        Me.lblACMain.Name = "lblACMain"
        Me.lblACMain.Size = New System.Drawing.Size(67, 15)
        Me.lblACMain.TabIndex = 1
        Me.lblACMain.Text = "AC Mains"
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.ls_charging_4, Me.RectCharger, Me.ls_charging_3, Me.ls_charging_1, Me.ls_charging_2, Me.RectFireAlarm, Me.RectTempAction, Me.rectMeter0_1, Me.rectMeter0_2, Me.rectMeter0_3, Me.rectMeter0_4, Me.rectMeter0_5, Me.rectMeter1_5, Me.rectMeter1_4, Me.rectMeter1_3, Me.rectMeter1_2, Me.rectMeter1_1, Me.lsDCPlusLeft, Me.RectTemperature, Me.RectVoltage, Me.ls9_4, Me.ls9_3, Me.ls9_1, Me.ls9_2, Me.ls7_1, Me.ls6_1, Me.ls3_bat2, Me.ls3_bat1, Me.ls3_bat3, Me.ls3_bat4, Me.ls2_bat4, Me.ls2_bat3, Me.ls2_bat1, Me.ls2_bat2, Me.ls5_6, Me.ls4_6, Me.ls3_6, Me.ls2_6, Me.Rect5, Me.Rect4, Me.RectComputer, Me.ls5_8, Me.ls5_contact2, Me.ls5_contact1, Me.ls5_7, Me.ls5_5, Me.ls5_3, Me.ls5_2, Me.ls5_1, Me.ls4_8, Me.ls4_contact2, Me.ls4_contact1, Me.ls4_7, Me.ls4_5, Me.ls4_3, Me.ls4_2, Me.ls4_1, Me.ls3_8, Me.ls3_contact2, Me.ls3_contact1, Me.ls3_7, Me.ls3_5, Me.ls3_3, Me.ls3_2, Me.ls3_1, Me.ls2_8, Me.ls2_contact2, Me.ls2_contact1, Me.ls2_7, Me.ls2_5, Me.ls2_3, Me.ls2_2, Me.ls2_1, Me.ls1_contact2, Me.ls1_contact1, Me.ls1_7, Me.ls1_5, Me.ls1_6, Me.Rect1, Me.ls1_3, Me.ls1_2, Me.ls1_8, Me.ls1_1, Me.lsDCMin, Me.lsDCPlusRight, Me.lsACMains})
        Me.ShapeContainer2.Size = New System.Drawing.Size(788, 480)
        Me.ShapeContainer2.TabIndex = 0
        Me.ShapeContainer2.TabStop = False
        '
        'ls_charging_4
        '
        Me.ls_charging_4.BorderColor = System.Drawing.Color.White
        Me.ls_charging_4.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.ls_charging_4.BorderWidth = 3
        Me.ls_charging_4.Name = "ls_charging_4"
        Me.ls_charging_4.X1 = 705
        Me.ls_charging_4.X2 = 704
        Me.ls_charging_4.Y1 = 304
        Me.ls_charging_4.Y2 = 241
        '
        'RectCharger
        '
        Me.RectCharger.BackColor = System.Drawing.Color.Black
        Me.RectCharger.BorderColor = System.Drawing.Color.White
        Me.RectCharger.BorderWidth = 3
        Me.RectCharger.Location = New System.Drawing.Point(671, 145)
        Me.RectCharger.Name = "RectCharger"
        Me.RectCharger.Size = New System.Drawing.Size(75, 23)
        '
        'ls_charging_3
        '
        Me.ls_charging_3.BorderColor = System.Drawing.Color.White
        Me.ls_charging_3.BorderWidth = 3
        Me.ls_charging_3.Name = "ls_charging_3"
        Me.ls_charging_3.X1 = 704
        Me.ls_charging_3.X2 = 703
        Me.ls_charging_3.Y1 = 240
        Me.ls_charging_3.Y2 = 177
        '
        'ls_charging_1
        '
        Me.ls_charging_1.BorderColor = System.Drawing.Color.White
        Me.ls_charging_1.BorderWidth = 3
        Me.ls_charging_1.Name = "ls_charging_1"
        Me.ls_charging_1.X1 = 623
        Me.ls_charging_1.X2 = 705
        Me.ls_charging_1.Y1 = 127
        Me.ls_charging_1.Y2 = 127
        '
        'ls_charging_2
        '
        Me.ls_charging_2.BorderColor = System.Drawing.Color.White
        Me.ls_charging_2.BorderWidth = 3
        Me.ls_charging_2.Name = "ls_charging_2"
        Me.ls_charging_2.X1 = 707
        Me.ls_charging_2.X2 = 708
        Me.ls_charging_2.Y1 = 118
        Me.ls_charging_2.Y2 = 143
        '
        'RectFireAlarm
        '
        Me.RectFireAlarm.BackColor = System.Drawing.Color.Black
        Me.RectFireAlarm.BorderColor = System.Drawing.Color.White
        Me.RectFireAlarm.BorderWidth = 3
        Me.RectFireAlarm.Location = New System.Drawing.Point(491, 49)
        Me.RectFireAlarm.Name = "RectFireAlarm"
        Me.RectFireAlarm.Size = New System.Drawing.Size(86, 70)
        '
        'RectTempAction
        '
        Me.RectTempAction.BackColor = System.Drawing.Color.Black
        Me.RectTempAction.BorderColor = System.Drawing.Color.White
        Me.RectTempAction.BorderWidth = 3
        Me.RectTempAction.Location = New System.Drawing.Point(380, 4)
        Me.RectTempAction.Name = "RectTempAction"
        Me.RectTempAction.Size = New System.Drawing.Size(86, 75)
        '
        'rectMeter0_1
        '
        Me.rectMeter0_1.BorderColor = System.Drawing.Color.White
        Me.rectMeter0_1.Location = New System.Drawing.Point(243, 55)
        Me.rectMeter0_1.Name = "rectMeter0_1"
        Me.rectMeter0_1.Size = New System.Drawing.Size(6, 8)
        '
        'rectMeter0_2
        '
        Me.rectMeter0_2.BorderColor = System.Drawing.Color.White
        Me.rectMeter0_2.Location = New System.Drawing.Point(261, 55)
        Me.rectMeter0_2.Name = "rectMeter0_2"
        Me.rectMeter0_2.Size = New System.Drawing.Size(6, 8)
        '
        'rectMeter0_3
        '
        Me.rectMeter0_3.BorderColor = System.Drawing.Color.White
        Me.rectMeter0_3.Location = New System.Drawing.Point(277, 55)
        Me.rectMeter0_3.Name = "rectMeter0_3"
        Me.rectMeter0_3.Size = New System.Drawing.Size(3, 11)
        '
        'rectMeter0_4
        '
        Me.rectMeter0_4.BorderColor = System.Drawing.Color.White
        Me.rectMeter0_4.Location = New System.Drawing.Point(289, 57)
        Me.rectMeter0_4.Name = "rectMeter0_4"
        Me.rectMeter0_4.Size = New System.Drawing.Size(6, 8)
        '
        'rectMeter0_5
        '
        Me.rectMeter0_5.BorderColor = System.Drawing.Color.White
        Me.rectMeter0_5.Location = New System.Drawing.Point(304, 55)
        Me.rectMeter0_5.Name = "rectMeter0_5"
        Me.rectMeter0_5.Size = New System.Drawing.Size(6, 12)
        '
        'rectMeter1_5
        '
        Me.rectMeter1_5.BorderColor = System.Drawing.Color.White
        Me.rectMeter1_5.Location = New System.Drawing.Point(412, 57)
        Me.rectMeter1_5.Name = "rectMeter1_5"
        Me.rectMeter1_5.Size = New System.Drawing.Size(10, 12)
        '
        'rectMeter1_4
        '
        Me.rectMeter1_4.BorderColor = System.Drawing.Color.White
        Me.rectMeter1_4.Location = New System.Drawing.Point(397, 59)
        Me.rectMeter1_4.Name = "rectMeter1_4"
        Me.rectMeter1_4.Size = New System.Drawing.Size(10, 8)
        '
        'rectMeter1_3
        '
        Me.rectMeter1_3.BorderColor = System.Drawing.Color.White
        Me.rectMeter1_3.Location = New System.Drawing.Point(385, 57)
        Me.rectMeter1_3.Name = "rectMeter1_3"
        Me.rectMeter1_3.Size = New System.Drawing.Size(7, 11)
        '
        'rectMeter1_2
        '
        Me.rectMeter1_2.BorderColor = System.Drawing.Color.White
        Me.rectMeter1_2.Location = New System.Drawing.Point(369, 57)
        Me.rectMeter1_2.Name = "rectMeter1_2"
        Me.rectMeter1_2.Size = New System.Drawing.Size(10, 8)
        '
        'rectMeter1_1
        '
        Me.rectMeter1_1.BorderColor = System.Drawing.Color.White
        Me.rectMeter1_1.Location = New System.Drawing.Point(351, 57)
        Me.rectMeter1_1.Name = "rectMeter1_1"
        Me.rectMeter1_1.Size = New System.Drawing.Size(10, 8)
        '
        'lsDCPlusLeft
        '
        Me.lsDCPlusLeft.BorderColor = System.Drawing.Color.White
        Me.lsDCPlusLeft.BorderWidth = 3
        Me.lsDCPlusLeft.Name = "lsDCPlusLeft"
        Me.lsDCPlusLeft.X1 = 89
        Me.lsDCPlusLeft.X2 = 550
        Me.lsDCPlusLeft.Y1 = 206
        Me.lsDCPlusLeft.Y2 = 205
        '
        'RectTemperature
        '
        Me.RectTemperature.BackColor = System.Drawing.Color.Black
        Me.RectTemperature.BorderColor = System.Drawing.Color.White
        Me.RectTemperature.BorderWidth = 3
        Me.RectTemperature.Location = New System.Drawing.Point(380, 88)
        Me.RectTemperature.Name = "RectTemperature"
        Me.RectTemperature.Size = New System.Drawing.Size(86, 75)
        '
        'RectVoltage
        '
        Me.RectVoltage.BackColor = System.Drawing.Color.Black
        Me.RectVoltage.BorderColor = System.Drawing.Color.White
        Me.RectVoltage.BorderWidth = 3
        Me.RectVoltage.Location = New System.Drawing.Point(239, 89)
        Me.RectVoltage.Name = "RectVoltage"
        Me.RectVoltage.Size = New System.Drawing.Size(85, 72)
        '
        'ls9_4
        '
        Me.ls9_4.BorderColor = System.Drawing.Color.White
        Me.ls9_4.BorderWidth = 3
        Me.ls9_4.Name = "ls9_4"
        Me.ls9_4.X1 = 560
        Me.ls9_4.X2 = 578
        Me.ls9_4.Y1 = 204
        Me.ls9_4.Y2 = 214
        '
        'ls9_3
        '
        Me.ls9_3.BorderColor = System.Drawing.Color.White
        Me.ls9_3.BorderWidth = 3
        Me.ls9_3.Name = "ls9_3"
        Me.ls9_3.X1 = 559
        Me.ls9_3.X2 = 578
        Me.ls9_3.Y1 = 199
        Me.ls9_3.Y2 = 185
        '
        'ls9_1
        '
        Me.ls9_1.BorderColor = System.Drawing.Color.White
        Me.ls9_1.BorderWidth = 3
        Me.ls9_1.Name = "ls9_1"
        Me.ls9_1.X1 = 555
        Me.ls9_1.X2 = 555
        Me.ls9_1.Y1 = 186
        Me.ls9_1.Y2 = 215
        '
        'ls9_2
        '
        Me.ls9_2.BorderColor = System.Drawing.Color.White
        Me.ls9_2.BorderWidth = 3
        Me.ls9_2.Name = "ls9_2"
        Me.ls9_2.X1 = 576
        Me.ls9_2.X2 = 576
        Me.ls9_2.Y1 = 185
        Me.ls9_2.Y2 = 214
        '
        'ls7_1
        '
        Me.ls7_1.BorderColor = System.Drawing.Color.White
        Me.ls7_1.BorderWidth = 3
        Me.ls7_1.Name = "ls7_1"
        Me.ls7_1.X1 = 277
        Me.ls7_1.X2 = 277
        Me.ls7_1.Y1 = 167
        Me.ls7_1.Y2 = 196
        '
        'ls6_1
        '
        Me.ls6_1.BorderColor = System.Drawing.Color.White
        Me.ls6_1.BorderWidth = 3
        Me.ls6_1.Name = "ls6_1"
        Me.ls6_1.X1 = 138
        Me.ls6_1.X2 = 138
        Me.ls6_1.Y1 = 170
        Me.ls6_1.Y2 = 199
        '
        'ls3_bat2
        '
        Me.ls3_bat2.BorderColor = System.Drawing.Color.White
        Me.ls3_bat2.BorderWidth = 3
        Me.ls3_bat2.Name = "ls3_bat2"
        Me.ls3_bat2.X1 = 276
        Me.ls3_bat2.X2 = 260
        Me.ls3_bat2.Y1 = 342
        Me.ls3_bat2.Y2 = 342
        '
        'ls3_bat1
        '
        Me.ls3_bat1.BorderColor = System.Drawing.Color.White
        Me.ls3_bat1.BorderWidth = 3
        Me.ls3_bat1.Name = "ls3_bat1"
        Me.ls3_bat1.X1 = 290
        Me.ls3_bat1.X2 = 248
        Me.ls3_bat1.Y1 = 331
        Me.ls3_bat1.Y2 = 331
        '
        'ls3_bat3
        '
        Me.ls3_bat3.BorderColor = System.Drawing.Color.White
        Me.ls3_bat3.BorderWidth = 3
        Me.ls3_bat3.Name = "ls3_bat3"
        Me.ls3_bat3.X1 = 287
        Me.ls3_bat3.X2 = 246
        Me.ls3_bat3.Y1 = 355
        Me.ls3_bat3.Y2 = 355
        '
        'ls3_bat4
        '
        Me.ls3_bat4.BorderColor = System.Drawing.Color.White
        Me.ls3_bat4.BorderWidth = 3
        Me.ls3_bat4.Name = "ls3_bat4"
        Me.ls3_bat4.X1 = 277
        Me.ls3_bat4.X2 = 260
        Me.ls3_bat4.Y1 = 364
        Me.ls3_bat4.Y2 = 364
        '
        'ls2_bat4
        '
        Me.ls2_bat4.BorderColor = System.Drawing.Color.White
        Me.ls2_bat4.BorderWidth = 3
        Me.ls2_bat4.Name = "ls2_bat4"
        Me.ls2_bat4.X1 = 194
        Me.ls2_bat4.X2 = 177
        Me.ls2_bat4.Y1 = 376
        Me.ls2_bat4.Y2 = 376
        '
        'ls2_bat3
        '
        Me.ls2_bat3.BorderColor = System.Drawing.Color.White
        Me.ls2_bat3.BorderWidth = 3
        Me.ls2_bat3.Name = "ls2_bat3"
        Me.ls2_bat3.X1 = 204
        Me.ls2_bat3.X2 = 163
        Me.ls2_bat3.Y1 = 367
        Me.ls2_bat3.Y2 = 367
        '
        'ls2_bat1
        '
        Me.ls2_bat1.BorderColor = System.Drawing.Color.White
        Me.ls2_bat1.BorderWidth = 3
        Me.ls2_bat1.Name = "ls2_bat1"
        Me.ls2_bat1.X1 = 207
        Me.ls2_bat1.X2 = 165
        Me.ls2_bat1.Y1 = 343
        Me.ls2_bat1.Y2 = 343
        '
        'ls2_bat2
        '
        Me.ls2_bat2.BorderColor = System.Drawing.Color.White
        Me.ls2_bat2.BorderWidth = 3
        Me.ls2_bat2.Name = "ls2_bat2"
        Me.ls2_bat2.X1 = 193
        Me.ls2_bat2.X2 = 177
        Me.ls2_bat2.Y1 = 354
        Me.ls2_bat2.Y2 = 354
        '
        'ls5_6
        '
        Me.ls5_6.BorderColor = System.Drawing.Color.White
        Me.ls5_6.BorderWidth = 3
        Me.ls5_6.Name = "ls5_6"
        Me.ls5_6.X1 = 546
        Me.ls5_6.X2 = 537
        Me.ls5_6.Y1 = 291
        Me.ls5_6.Y2 = 304
        '
        'ls4_6
        '
        Me.ls4_6.BorderColor = System.Drawing.Color.White
        Me.ls4_6.BorderWidth = 3
        Me.ls4_6.Name = "ls4_6"
        Me.ls4_6.X1 = 422
        Me.ls4_6.X2 = 413
        Me.ls4_6.Y1 = 289
        Me.ls4_6.Y2 = 302
        '
        'ls3_6
        '
        Me.ls3_6.BorderColor = System.Drawing.Color.White
        Me.ls3_6.BorderWidth = 3
        Me.ls3_6.Name = "ls3_6"
        Me.ls3_6.X1 = 276
        Me.ls3_6.X2 = 267
        Me.ls3_6.Y1 = 289
        Me.ls3_6.Y2 = 302
        '
        'ls2_6
        '
        Me.ls2_6.BorderColor = System.Drawing.Color.White
        Me.ls2_6.BorderWidth = 3
        Me.ls2_6.Name = "ls2_6"
        Me.ls2_6.X1 = 134
        Me.ls2_6.X2 = 125
        Me.ls2_6.Y1 = 283
        Me.ls2_6.Y2 = 296
        '
        'Rect5
        '
        Me.Rect5.BackColor = System.Drawing.Color.Black
        Me.Rect5.BorderColor = System.Drawing.Color.White
        Me.Rect5.BorderWidth = 3
        Me.Rect5.Location = New System.Drawing.Point(510, 317)
        Me.Rect5.Name = "Rect5"
        Me.Rect5.Size = New System.Drawing.Size(75, 23)
        '
        'Rect4
        '
        Me.Rect4.BackColor = System.Drawing.Color.Black
        Me.Rect4.BorderColor = System.Drawing.Color.White
        Me.Rect4.BorderWidth = 3
        Me.Rect4.Location = New System.Drawing.Point(391, 316)
        Me.Rect4.Name = "Rect4"
        Me.Rect4.Size = New System.Drawing.Size(75, 23)
        '
        'RectComputer
        '
        Me.RectComputer.BackColor = System.Drawing.Color.Black
        Me.RectComputer.BorderColor = System.Drawing.Color.White
        Me.RectComputer.BorderWidth = 3
        Me.RectComputer.Location = New System.Drawing.Point(100, 90)
        Me.RectComputer.Name = "RectComputer"
        Me.RectComputer.Size = New System.Drawing.Size(75, 25)
        '
        'ls5_8
        '
        Me.ls5_8.BorderColor = System.Drawing.Color.White
        Me.ls5_8.BorderWidth = 3
        Me.ls5_8.Name = "ls5_8"
        Me.ls5_8.X1 = 532
        Me.ls5_8.X2 = 532
        Me.ls5_8.Y1 = 342
        Me.ls5_8.Y2 = 371
        '
        'ls5_contact2
        '
        Me.ls5_contact2.BorderColor = System.Drawing.Color.White
        Me.ls5_contact2.BorderWidth = 3
        Me.ls5_contact2.Name = "ls5_contact2"
        Me.ls5_contact2.X1 = 565
        Me.ls5_contact2.X2 = 565
        Me.ls5_contact2.Y1 = 241
        Me.ls5_contact2.Y2 = 295
        '
        'ls5_contact1
        '
        Me.ls5_contact1.BorderColor = System.Drawing.Color.White
        Me.ls5_contact1.BorderWidth = 3
        Me.ls5_contact1.Name = "ls5_contact1"
        Me.ls5_contact1.X1 = 555
        Me.ls5_contact1.X2 = 555
        Me.ls5_contact1.Y1 = 242
        Me.ls5_contact1.Y2 = 296
        '
        'ls5_7
        '
        Me.ls5_7.BorderColor = System.Drawing.Color.White
        Me.ls5_7.BorderWidth = 3
        Me.ls5_7.Name = "ls5_7"
        Me.ls5_7.X1 = 529
        Me.ls5_7.X2 = 529
        Me.ls5_7.Y1 = 286
        Me.ls5_7.Y2 = 315
        '
        'ls5_5
        '
        Me.ls5_5.BorderColor = System.Drawing.Color.White
        Me.ls5_5.BorderWidth = 3
        Me.ls5_5.Name = "ls5_5"
        Me.ls5_5.X1 = 530
        Me.ls5_5.X2 = 541
        Me.ls5_5.Y1 = 270
        Me.ls5_5.Y2 = 287
        '
        'ls5_3
        '
        Me.ls5_3.BorderColor = System.Drawing.Color.White
        Me.ls5_3.BorderWidth = 3
        Me.ls5_3.Name = "ls5_3"
        Me.ls5_3.X1 = 543
        Me.ls5_3.X2 = 534
        Me.ls5_3.Y1 = 252
        Me.ls5_3.Y2 = 265
        '
        'ls5_2
        '
        Me.ls5_2.BorderColor = System.Drawing.Color.White
        Me.ls5_2.BorderWidth = 3
        Me.ls5_2.Name = "ls5_2"
        Me.ls5_2.X1 = 533
        Me.ls5_2.X2 = 544
        Me.ls5_2.Y1 = 232
        Me.ls5_2.Y2 = 249
        '
        'ls5_1
        '
        Me.ls5_1.BorderColor = System.Drawing.Color.White
        Me.ls5_1.BorderWidth = 3
        Me.ls5_1.Name = "ls5_1"
        Me.ls5_1.X1 = 546
        Me.ls5_1.X2 = 546
        Me.ls5_1.Y1 = 212
        Me.ls5_1.Y2 = 241
        '
        'ls4_8
        '
        Me.ls4_8.BorderColor = System.Drawing.Color.White
        Me.ls4_8.BorderWidth = 3
        Me.ls4_8.Name = "ls4_8"
        Me.ls4_8.X1 = 411
        Me.ls4_8.X2 = 411
        Me.ls4_8.Y1 = 343
        Me.ls4_8.Y2 = 372
        '
        'ls4_contact2
        '
        Me.ls4_contact2.BorderColor = System.Drawing.Color.White
        Me.ls4_contact2.BorderWidth = 3
        Me.ls4_contact2.Name = "ls4_contact2"
        Me.ls4_contact2.X1 = 444
        Me.ls4_contact2.X2 = 444
        Me.ls4_contact2.Y1 = 242
        Me.ls4_contact2.Y2 = 296
        '
        'ls4_contact1
        '
        Me.ls4_contact1.BorderColor = System.Drawing.Color.White
        Me.ls4_contact1.BorderWidth = 3
        Me.ls4_contact1.Name = "ls4_contact1"
        Me.ls4_contact1.X1 = 434
        Me.ls4_contact1.X2 = 434
        Me.ls4_contact1.Y1 = 243
        Me.ls4_contact1.Y2 = 297
        '
        'ls4_7
        '
        Me.ls4_7.BorderColor = System.Drawing.Color.White
        Me.ls4_7.BorderWidth = 3
        Me.ls4_7.Name = "ls4_7"
        Me.ls4_7.X1 = 408
        Me.ls4_7.X2 = 408
        Me.ls4_7.Y1 = 287
        Me.ls4_7.Y2 = 316
        '
        'ls4_5
        '
        Me.ls4_5.BorderColor = System.Drawing.Color.White
        Me.ls4_5.BorderWidth = 3
        Me.ls4_5.Name = "ls4_5"
        Me.ls4_5.X1 = 409
        Me.ls4_5.X2 = 420
        Me.ls4_5.Y1 = 271
        Me.ls4_5.Y2 = 288
        '
        'ls4_3
        '
        Me.ls4_3.BorderColor = System.Drawing.Color.White
        Me.ls4_3.BorderWidth = 3
        Me.ls4_3.Name = "ls4_3"
        Me.ls4_3.X1 = 422
        Me.ls4_3.X2 = 413
        Me.ls4_3.Y1 = 253
        Me.ls4_3.Y2 = 266
        '
        'ls4_2
        '
        Me.ls4_2.BorderColor = System.Drawing.Color.White
        Me.ls4_2.BorderWidth = 3
        Me.ls4_2.Name = "ls4_2"
        Me.ls4_2.X1 = 412
        Me.ls4_2.X2 = 423
        Me.ls4_2.Y1 = 233
        Me.ls4_2.Y2 = 250
        '
        'ls4_1
        '
        Me.ls4_1.BorderColor = System.Drawing.Color.White
        Me.ls4_1.BorderWidth = 3
        Me.ls4_1.Name = "ls4_1"
        Me.ls4_1.X1 = 425
        Me.ls4_1.X2 = 425
        Me.ls4_1.Y1 = 213
        Me.ls4_1.Y2 = 242
        '
        'ls3_8
        '
        Me.ls3_8.BorderColor = System.Drawing.Color.White
        Me.ls3_8.BorderWidth = 3
        Me.ls3_8.Name = "ls3_8"
        Me.ls3_8.X1 = 261
        Me.ls3_8.X2 = 261
        Me.ls3_8.Y1 = 373
        Me.ls3_8.Y2 = 402
        '
        'ls3_contact2
        '
        Me.ls3_contact2.BorderColor = System.Drawing.Color.White
        Me.ls3_contact2.BorderWidth = 3
        Me.ls3_contact2.Name = "ls3_contact2"
        Me.ls3_contact2.X1 = 299
        Me.ls3_contact2.X2 = 297
        Me.ls3_contact2.Y1 = 242
        Me.ls3_contact2.Y2 = 294
        '
        'ls3_contact1
        '
        Me.ls3_contact1.BorderColor = System.Drawing.Color.White
        Me.ls3_contact1.BorderWidth = 3
        Me.ls3_contact1.Name = "ls3_contact1"
        Me.ls3_contact1.X1 = 285
        Me.ls3_contact1.X2 = 285
        Me.ls3_contact1.Y1 = 242
        Me.ls3_contact1.Y2 = 296
        '
        'ls3_7
        '
        Me.ls3_7.BorderColor = System.Drawing.Color.White
        Me.ls3_7.BorderWidth = 3
        Me.ls3_7.Name = "ls3_7"
        Me.ls3_7.X1 = 262
        Me.ls3_7.X2 = 262
        Me.ls3_7.Y1 = 286
        Me.ls3_7.Y2 = 315
        '
        'ls3_5
        '
        Me.ls3_5.BorderColor = System.Drawing.Color.White
        Me.ls3_5.BorderWidth = 3
        Me.ls3_5.Name = "ls3_5"
        Me.ls3_5.X1 = 263
        Me.ls3_5.X2 = 274
        Me.ls3_5.Y1 = 270
        Me.ls3_5.Y2 = 287
        '
        'ls3_3
        '
        Me.ls3_3.BorderColor = System.Drawing.Color.White
        Me.ls3_3.BorderWidth = 3
        Me.ls3_3.Name = "ls3_3"
        Me.ls3_3.X1 = 276
        Me.ls3_3.X2 = 267
        Me.ls3_3.Y1 = 252
        Me.ls3_3.Y2 = 265
        '
        'ls3_2
        '
        Me.ls3_2.BorderColor = System.Drawing.Color.White
        Me.ls3_2.BorderWidth = 3
        Me.ls3_2.Name = "ls3_2"
        Me.ls3_2.X1 = 266
        Me.ls3_2.X2 = 277
        Me.ls3_2.Y1 = 232
        Me.ls3_2.Y2 = 249
        '
        'ls3_1
        '
        Me.ls3_1.BorderColor = System.Drawing.Color.White
        Me.ls3_1.BorderWidth = 3
        Me.ls3_1.Name = "ls3_1"
        Me.ls3_1.X1 = 254
        Me.ls3_1.X2 = 254
        Me.ls3_1.Y1 = 212
        Me.ls3_1.Y2 = 241
        '
        'ls2_8
        '
        Me.ls2_8.BorderColor = System.Drawing.Color.White
        Me.ls2_8.BorderWidth = 3
        Me.ls2_8.Name = "ls2_8"
        Me.ls2_8.X1 = 124
        Me.ls2_8.X2 = 124
        Me.ls2_8.Y1 = 343
        Me.ls2_8.Y2 = 372
        '
        'ls2_contact2
        '
        Me.ls2_contact2.BorderColor = System.Drawing.Color.White
        Me.ls2_contact2.BorderWidth = 3
        Me.ls2_contact2.Name = "ls2_contact2"
        Me.ls2_contact2.X1 = 157
        Me.ls2_contact2.X2 = 157
        Me.ls2_contact2.Y1 = 242
        Me.ls2_contact2.Y2 = 296
        '
        'ls2_contact1
        '
        Me.ls2_contact1.BorderColor = System.Drawing.Color.White
        Me.ls2_contact1.BorderWidth = 3
        Me.ls2_contact1.Name = "ls2_contact1"
        Me.ls2_contact1.X1 = 147
        Me.ls2_contact1.X2 = 147
        Me.ls2_contact1.Y1 = 243
        Me.ls2_contact1.Y2 = 297
        '
        'ls2_7
        '
        Me.ls2_7.BorderColor = System.Drawing.Color.White
        Me.ls2_7.BorderWidth = 3
        Me.ls2_7.Name = "ls2_7"
        Me.ls2_7.X1 = 121
        Me.ls2_7.X2 = 121
        Me.ls2_7.Y1 = 287
        Me.ls2_7.Y2 = 316
        '
        'ls2_5
        '
        Me.ls2_5.BorderColor = System.Drawing.Color.White
        Me.ls2_5.BorderWidth = 3
        Me.ls2_5.Name = "ls2_5"
        Me.ls2_5.X1 = 122
        Me.ls2_5.X2 = 133
        Me.ls2_5.Y1 = 271
        Me.ls2_5.Y2 = 288
        '
        'ls2_3
        '
        Me.ls2_3.BorderColor = System.Drawing.Color.White
        Me.ls2_3.BorderWidth = 3
        Me.ls2_3.Name = "ls2_3"
        Me.ls2_3.X1 = 135
        Me.ls2_3.X2 = 126
        Me.ls2_3.Y1 = 253
        Me.ls2_3.Y2 = 266
        '
        'ls2_2
        '
        Me.ls2_2.BorderColor = System.Drawing.Color.White
        Me.ls2_2.BorderWidth = 3
        Me.ls2_2.Name = "ls2_2"
        Me.ls2_2.X1 = 125
        Me.ls2_2.X2 = 136
        Me.ls2_2.Y1 = 233
        Me.ls2_2.Y2 = 250
        '
        'ls2_1
        '
        Me.ls2_1.BorderColor = System.Drawing.Color.White
        Me.ls2_1.BorderWidth = 3
        Me.ls2_1.Name = "ls2_1"
        Me.ls2_1.X1 = 114
        Me.ls2_1.X2 = 114
        Me.ls2_1.Y1 = 212
        Me.ls2_1.Y2 = 241
        '
        'ls1_contact2
        '
        Me.ls1_contact2.BorderColor = System.Drawing.Color.White
        Me.ls1_contact2.BorderWidth = 3
        Me.ls1_contact2.Name = "ls1_contact2"
        Me.ls1_contact2.X1 = 659
        Me.ls1_contact2.X2 = 659
        Me.ls1_contact2.Y1 = 57
        Me.ls1_contact2.Y2 = 111
        '
        'ls1_contact1
        '
        Me.ls1_contact1.BorderColor = System.Drawing.Color.White
        Me.ls1_contact1.BorderWidth = 3
        Me.ls1_contact1.Name = "ls1_contact1"
        Me.ls1_contact1.X1 = 649
        Me.ls1_contact1.X2 = 649
        Me.ls1_contact1.Y1 = 60
        Me.ls1_contact1.Y2 = 114
        '
        'ls1_7
        '
        Me.ls1_7.BorderColor = System.Drawing.Color.White
        Me.ls1_7.BorderWidth = 3
        Me.ls1_7.Name = "ls1_7"
        Me.ls1_7.X1 = 618
        Me.ls1_7.X2 = 618
        Me.ls1_7.Y1 = 111
        Me.ls1_7.Y2 = 140
        '
        'ls1_5
        '
        Me.ls1_5.BorderColor = System.Drawing.Color.White
        Me.ls1_5.BorderWidth = 3
        Me.ls1_5.Name = "ls1_5"
        Me.ls1_5.X1 = 619
        Me.ls1_5.X2 = 630
        Me.ls1_5.Y1 = 95
        Me.ls1_5.Y2 = 112
        '
        'ls1_6
        '
        Me.ls1_6.BorderColor = System.Drawing.Color.White
        Me.ls1_6.BorderWidth = 3
        Me.ls1_6.Name = "ls1_6"
        Me.ls1_6.X1 = 629
        Me.ls1_6.X2 = 620
        Me.ls1_6.Y1 = 115
        Me.ls1_6.Y2 = 128
        '
        'Rect1
        '
        Me.Rect1.BackColor = System.Drawing.Color.Black
        Me.Rect1.BorderColor = System.Drawing.Color.White
        Me.Rect1.BorderWidth = 3
        Me.Rect1.Location = New System.Drawing.Point(588, 142)
        Me.Rect1.Name = "Rect1"
        Me.Rect1.Size = New System.Drawing.Size(75, 23)
        '
        'ls1_3
        '
        Me.ls1_3.BorderColor = System.Drawing.Color.White
        Me.ls1_3.BorderWidth = 3
        Me.ls1_3.Name = "ls1_3"
        Me.ls1_3.X1 = 632
        Me.ls1_3.X2 = 623
        Me.ls1_3.Y1 = 77
        Me.ls1_3.Y2 = 90
        '
        'ls1_2
        '
        Me.ls1_2.BorderColor = System.Drawing.Color.White
        Me.ls1_2.BorderWidth = 3
        Me.ls1_2.Name = "ls1_2"
        Me.ls1_2.X1 = 622
        Me.ls1_2.X2 = 633
        Me.ls1_2.Y1 = 57
        Me.ls1_2.Y2 = 74
        '
        'ls1_8
        '
        Me.ls1_8.BorderColor = System.Drawing.Color.White
        Me.ls1_8.BorderWidth = 3
        Me.ls1_8.Name = "ls1_8"
        Me.ls1_8.X1 = 629
        Me.ls1_8.X2 = 629
        Me.ls1_8.Y1 = 171
        Me.ls1_8.Y2 = 200
        '
        'ls1_1
        '
        Me.ls1_1.BorderColor = System.Drawing.Color.White
        Me.ls1_1.BorderWidth = 3
        Me.ls1_1.Name = "ls1_1"
        Me.ls1_1.X1 = 635
        Me.ls1_1.X2 = 635
        Me.ls1_1.Y1 = 37
        Me.ls1_1.Y2 = 66
        '
        'lsDCMin
        '
        Me.lsDCMin.BorderColor = System.Drawing.Color.White
        Me.lsDCMin.BorderWidth = 3
        Me.lsDCMin.Name = "lsDCMin"
        Me.lsDCMin.X1 = 82
        Me.lsDCMin.X2 = 611
        Me.lsDCMin.Y1 = 405
        Me.lsDCMin.Y2 = 403
        '
        'lsDCPlusRight
        '
        Me.lsDCPlusRight.BorderColor = System.Drawing.Color.White
        Me.lsDCPlusRight.BorderWidth = 3
        Me.lsDCPlusRight.Name = "lsDCPlusRight"
        Me.lsDCPlusRight.X1 = 587
        Me.lsDCPlusRight.X2 = 654
        Me.lsDCPlusRight.Y1 = 201
        Me.lsDCPlusRight.Y2 = 202
        '
        'lsACMains
        '
        Me.lsACMains.BorderColor = System.Drawing.Color.White
        Me.lsACMains.BorderWidth = 3
        Me.lsACMains.Name = "lsACMains"
        Me.lsACMains.X1 = 88
        Me.lsACMains.X2 = 618
        Me.lsACMains.Y1 = 40
        Me.lsACMains.Y2 = 42
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.GotoWebsiteToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(795, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmailSettingsToolStripMenuItem, Me.MonitorSettingsToolStripMenuItem, Me.OpenLogfileFolderToolStripMenuItem, Me.OpenSettingsFolderToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'EmailSettingsToolStripMenuItem
        '
        Me.EmailSettingsToolStripMenuItem.Name = "EmailSettingsToolStripMenuItem"
        Me.EmailSettingsToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.EmailSettingsToolStripMenuItem.Text = "Email Settings"
        '
        'MonitorSettingsToolStripMenuItem
        '
        Me.MonitorSettingsToolStripMenuItem.Name = "MonitorSettingsToolStripMenuItem"
        Me.MonitorSettingsToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.MonitorSettingsToolStripMenuItem.Text = "Monitor Settings"
        Me.MonitorSettingsToolStripMenuItem.Visible = False
        '
        'OpenLogfileFolderToolStripMenuItem
        '
        Me.OpenLogfileFolderToolStripMenuItem.Name = "OpenLogfileFolderToolStripMenuItem"
        Me.OpenLogfileFolderToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.OpenLogfileFolderToolStripMenuItem.Text = "Open Logfile Folder"
        '
        'OpenSettingsFolderToolStripMenuItem
        '
        Me.OpenSettingsFolderToolStripMenuItem.Name = "OpenSettingsFolderToolStripMenuItem"
        Me.OpenSettingsFolderToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.OpenSettingsFolderToolStripMenuItem.Text = "Open Settings Folder"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripSeparator5, Me.AboutToolStripMenuItem, Me.CheckForUpdateToolStripMenuItem, Me.ProbleemoplosingsinformatieToolStripMenuItem, Me.TimezoneInfoToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(207, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for update"
        '
        'ProbleemoplosingsinformatieToolStripMenuItem
        '
        Me.ProbleemoplosingsinformatieToolStripMenuItem.Name = "ProbleemoplosingsinformatieToolStripMenuItem"
        Me.ProbleemoplosingsinformatieToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ProbleemoplosingsinformatieToolStripMenuItem.Text = "Probleemoplosingsinformatie"
        '
        'GotoWebsiteToolStripMenuItem
        '
        Me.GotoWebsiteToolStripMenuItem.Name = "GotoWebsiteToolStripMenuItem"
        Me.GotoWebsiteToolStripMenuItem.Size = New System.Drawing.Size(84, 20)
        Me.GotoWebsiteToolStripMenuItem.Text = "Goto Website"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel3, Me.ToolStripDropDownButton1, Me.ToolStripStatusLabel2, Me.ToolStripSplitButton1, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel4})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 523)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(795, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(115, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(115, 17)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel3"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(13, 20)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.InfoToolStripMenuItem.Text = "Web Info"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OSMonitorInfoToolStripMenuItem})
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(16, 20)
        Me.ToolStripSplitButton1.Text = "ToolStripSplitButton1"
        '
        'OSMonitorInfoToolStripMenuItem
        '
        Me.OSMonitorInfoToolStripMenuItem.Name = "OSMonitorInfoToolStripMenuItem"
        Me.OSMonitorInfoToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.OSMonitorInfoToolStripMenuItem.Text = "OS Monitor Info"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel5.Text = "ToolStripStatusLabel5"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(299, 17)
        Me.ToolStripStatusLabel4.Spring = True
        Me.ToolStripStatusLabel4.Text = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmrBoard
        '
        Me.tmrBoard.Interval = 2500
        '
        'TimezoneInfoToolStripMenuItem
        '
        Me.TimezoneInfoToolStripMenuItem.Name = "TimezoneInfoToolStripMenuItem"
        Me.TimezoneInfoToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.TimezoneInfoToolStripMenuItem.Text = "Timezone Info"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 545)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblDCPlus As Label
    Friend WithEvents lblDCMin As Label
    Friend WithEvents lblACMain As Label
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents ls1_contact1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Rect1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents ls1_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls1_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lsDCMin As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lsDCPlusRight As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lsACMains As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents btnSwitch1 As Button
    Friend WithEvents ls1_contact2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblSwitch1 As Label
    Friend WithEvents lblSwitch5 As Label
    Friend WithEvents lblSwitch4 As Label
    Friend WithEvents lblSwitch3 As Label
    Friend WithEvents lblSwitch2 As Label
    Friend WithEvents Rect5 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Rect4 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectComputer As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents ls5_8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_contact2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_contact1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls5_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_contact2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_contact1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_contact2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_contact1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_contact2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_contact1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents btnSwitch5 As Button
    Friend WithEvents btnSwitch4 As Button
    Friend WithEvents btnSwitch3 As Button
    Friend WithEvents btnSwitch2 As Button
    Friend WithEvents ls5_6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls4_6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblComputer As Label
    Friend WithEvents lblTempValue As Label
    Friend WithEvents lblVoltageValue As Label
    Friend WithEvents ls3_bat2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_bat1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_bat3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls3_bat4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_bat4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_bat3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_bat1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls2_bat2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls7_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls6_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls9_4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls9_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls9_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls9_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents RectTemperature As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectVoltage As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblTemperature As Label
    Friend WithEvents lblVoltage As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lsDCPlusLeft As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Button1 As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Button2 As Button
    Friend WithEvents tmrBoard As Timer
    Friend WithEvents rectMeter1_5 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter1_4 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter1_3 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter1_2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter1_1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblMeter1Indicator As Label
    Friend WithEvents lblMeter0Indicator As Label
    Friend WithEvents rectMeter0_1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter0_2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter0_3 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter0_4 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMeter0_5 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblTempAction As Label
    Friend WithEvents RectTempAction As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblMeter0_TrendVector As Label
    Friend WithEvents lblMeter1_TrendVector As Label
    Friend WithEvents lblFireAlarm As Label
    Friend WithEvents RectFireAlarm As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblTempUnits As Label
    Friend WithEvents lblVoltageUnits As Label
    Friend WithEvents ls_charging_3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls_charging_1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ls_charging_2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblCharger As Label
    Friend WithEvents RectCharger As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblChargingMain As Label
    Friend WithEvents lblChargingBU As Label
    Friend WithEvents ls_charging_4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblAlarmDescription As Label
    Friend WithEvents tmrEveryMinute As Timer
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents tmrEverySecond As Timer
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProbleemoplosingsinformatieToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EmailSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MonitorSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenLogfileFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenSettingsFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GotoWebsiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel5 As ToolStripStatusLabel
    Friend WithEvents ToolStripSplitButton1 As ToolStripSplitButton
    Friend WithEvents OSMonitorInfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimezoneInfoToolStripMenuItem As ToolStripMenuItem
End Class
