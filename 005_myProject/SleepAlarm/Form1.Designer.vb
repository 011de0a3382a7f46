Namespace MyProject
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PicsContainer = New System.Windows.Forms.FlowLayoutPanel()
        Me.imgCamera = New Emgu.CV.UI.ImageBox()
        Me.imgDetection = New Emgu.CV.UI.ImageBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TrackSens = New System.Windows.Forms.TrackBar()
        Me.TrackNeighbors = New System.Windows.Forms.TrackBar()
        Me.timStatus = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TrackDetectionsPerSecond = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TrackWaitTime = New System.Windows.Forms.TrackBar()
        Me.grpHardware = New System.Windows.Forms.GroupBox()
        Me.txtSerialData = New System.Windows.Forms.TextBox()
        Me.chkDebug = New System.Windows.Forms.CheckBox()
        Me.lblLightIntensity = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkAutoLightOut = New System.Windows.Forms.CheckBox()
        Me.trackLightOutput = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboPorts = New System.Windows.Forms.ComboBox()
        Me.btnConnectSerial = New System.Windows.Forms.Button()
        Me.btnRefreshPorts = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.sPort = New System.IO.Ports.SerialPort(Me.components)
        Me.timConnectedShow = New System.Windows.Forms.Timer(Me.components)
        Me.timCounter = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.statusCap = New System.Windows.Forms.ToolStripButton()
        Me.statusAlarm = New System.Windows.Forms.ToolStripButton()
        Me.statusConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.statusDetectRate = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.statusWhat = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.chkAlarm = New System.Windows.Forms.CheckBox()
        Me.chkCapture = New System.Windows.Forms.CheckBox()
        Me.PicsContainer.SuspendLayout()
        CType(Me.imgCamera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDetection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackSens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackNeighbors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackDetectionsPerSecond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackWaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHardware.SuspendLayout()
        CType(Me.trackLightOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Anti-Sleep Driving System"
        '
        'PicsContainer
        '
        Me.PicsContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PicsContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicsContainer.Controls.Add(Me.imgCamera)
        Me.PicsContainer.Controls.Add(Me.imgDetection)
        Me.PicsContainer.Location = New System.Drawing.Point(17, 47)
        Me.PicsContainer.Name = "PicsContainer"
        Me.PicsContainer.Size = New System.Drawing.Size(660, 247)
        Me.PicsContainer.TabIndex = 4
        '
        'imgCamera
        '
        Me.imgCamera.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.Minimum
        Me.imgCamera.Location = New System.Drawing.Point(3, 3)
        Me.imgCamera.Name = "imgCamera"
        Me.imgCamera.Size = New System.Drawing.Size(59, 32)
        Me.imgCamera.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgCamera.TabIndex = 2
        Me.imgCamera.TabStop = False
        '
        'imgDetection
        '
        Me.imgDetection.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.Minimum
        Me.imgDetection.Location = New System.Drawing.Point(68, 3)
        Me.imgDetection.Name = "imgDetection"
        Me.imgDetection.Size = New System.Drawing.Size(50, 37)
        Me.imgDetection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgDetection.TabIndex = 2
        Me.imgDetection.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(14, 307)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Sensitivity"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Silver
        Me.Label3.Location = New System.Drawing.Point(357, 307)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Neighbor Detection"
        '
        'TrackSens
        '
        Me.TrackSens.Location = New System.Drawing.Point(74, 300)
        Me.TrackSens.Maximum = 60
        Me.TrackSens.Minimum = 11
        Me.TrackSens.Name = "TrackSens"
        Me.TrackSens.Size = New System.Drawing.Size(277, 45)
        Me.TrackSens.TabIndex = 8
        Me.TrackSens.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackSens.Value = 40
        '
        'TrackNeighbors
        '
        Me.TrackNeighbors.Location = New System.Drawing.Point(462, 300)
        Me.TrackNeighbors.Name = "TrackNeighbors"
        Me.TrackNeighbors.Size = New System.Drawing.Size(277, 45)
        Me.TrackNeighbors.TabIndex = 9
        Me.TrackNeighbors.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackNeighbors.Value = 3
        '
        'timStatus
        '
        Me.timStatus.Enabled = True
        Me.timStatus.Interval = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Silver
        Me.Label4.Location = New System.Drawing.Point(14, 366)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Threshold"
        '
        'TrackDetectionsPerSecond
        '
        Me.TrackDetectionsPerSecond.Location = New System.Drawing.Point(78, 351)
        Me.TrackDetectionsPerSecond.Maximum = 100
        Me.TrackDetectionsPerSecond.Minimum = 1
        Me.TrackDetectionsPerSecond.Name = "TrackDetectionsPerSecond"
        Me.TrackDetectionsPerSecond.Size = New System.Drawing.Size(273, 45)
        Me.TrackDetectionsPerSecond.TabIndex = 11
        Me.TrackDetectionsPerSecond.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackDetectionsPerSecond.Value = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(357, 366)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Wait Time"
        '
        'TrackWaitTime
        '
        Me.TrackWaitTime.Location = New System.Drawing.Point(418, 351)
        Me.TrackWaitTime.Maximum = 60
        Me.TrackWaitTime.Minimum = 1
        Me.TrackWaitTime.Name = "TrackWaitTime"
        Me.TrackWaitTime.Size = New System.Drawing.Size(321, 45)
        Me.TrackWaitTime.TabIndex = 13
        Me.TrackWaitTime.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackWaitTime.Value = 5
        '
        'grpHardware
        '
        Me.grpHardware.Controls.Add(Me.txtSerialData)
        Me.grpHardware.Controls.Add(Me.chkDebug)
        Me.grpHardware.Controls.Add(Me.lblLightIntensity)
        Me.grpHardware.Controls.Add(Me.Label8)
        Me.grpHardware.Controls.Add(Me.chkAutoLightOut)
        Me.grpHardware.Controls.Add(Me.trackLightOutput)
        Me.grpHardware.Controls.Add(Me.Label7)
        Me.grpHardware.Controls.Add(Me.cboPorts)
        Me.grpHardware.Controls.Add(Me.btnConnectSerial)
        Me.grpHardware.Controls.Add(Me.btnRefreshPorts)
        Me.grpHardware.Controls.Add(Me.Label6)
        Me.grpHardware.Location = New System.Drawing.Point(17, 402)
        Me.grpHardware.Name = "grpHardware"
        Me.grpHardware.Size = New System.Drawing.Size(763, 310)
        Me.grpHardware.TabIndex = 16
        Me.grpHardware.TabStop = False
        Me.grpHardware.Text = "Hardware"
        '
        'txtSerialData
        '
        Me.txtSerialData.Location = New System.Drawing.Point(15, 141)
        Me.txtSerialData.MaxLength = 9999999
        Me.txtSerialData.Multiline = True
        Me.txtSerialData.Name = "txtSerialData"
        Me.txtSerialData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSerialData.Size = New System.Drawing.Size(719, 120)
        Me.txtSerialData.TabIndex = 16
        '
        'chkDebug
        '
        Me.chkDebug.AutoSize = True
        Me.chkDebug.Checked = True
        Me.chkDebug.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDebug.ForeColor = System.Drawing.Color.Silver
        Me.chkDebug.Location = New System.Drawing.Point(676, 108)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.Size = New System.Drawing.Size(58, 17)
        Me.chkDebug.TabIndex = 14
        Me.chkDebug.Text = "Debug"
        Me.chkDebug.UseVisualStyleBackColor = True
        '
        'lblLightIntensity
        '
        Me.lblLightIntensity.AutoSize = True
        Me.lblLightIntensity.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLightIntensity.ForeColor = System.Drawing.Color.Silver
        Me.lblLightIntensity.Location = New System.Drawing.Point(101, 123)
        Me.lblLightIntensity.Name = "lblLightIntensity"
        Me.lblLightIntensity.Size = New System.Drawing.Size(13, 13)
        Me.lblLightIntensity.TabIndex = 13
        Me.lblLightIntensity.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Silver
        Me.Label8.Location = New System.Drawing.Point(12, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Light Intensity:"
        '
        'chkAutoLightOut
        '
        Me.chkAutoLightOut.AutoSize = True
        Me.chkAutoLightOut.ForeColor = System.Drawing.Color.Silver
        Me.chkAutoLightOut.Location = New System.Drawing.Point(675, 67)
        Me.chkAutoLightOut.Name = "chkAutoLightOut"
        Me.chkAutoLightOut.Size = New System.Drawing.Size(48, 17)
        Me.chkAutoLightOut.TabIndex = 11
        Me.chkAutoLightOut.Text = "Auto"
        Me.chkAutoLightOut.UseVisualStyleBackColor = True
        '
        'trackLightOutput
        '
        Me.trackLightOutput.Location = New System.Drawing.Point(83, 58)
        Me.trackLightOutput.Maximum = 255
        Me.trackLightOutput.Name = "trackLightOutput"
        Me.trackLightOutput.Size = New System.Drawing.Size(577, 45)
        Me.trackLightOutput.TabIndex = 10
        Me.trackLightOutput.TickFrequency = 10
        Me.trackLightOutput.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.trackLightOutput.Value = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Silver
        Me.Label7.Location = New System.Drawing.Point(12, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Light Output"
        '
        'cboPorts
        '
        Me.cboPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPorts.FormattingEnabled = True
        Me.cboPorts.Location = New System.Drawing.Point(73, 21)
        Me.cboPorts.Name = "cboPorts"
        Me.cboPorts.Size = New System.Drawing.Size(186, 21)
        Me.cboPorts.TabIndex = 4
        '
        'btnConnectSerial
        '
        Me.btnConnectSerial.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnConnectSerial.Image = My.Resources.Resources.link
        Me.btnConnectSerial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConnectSerial.Location = New System.Drawing.Point(265, 15)
        Me.btnConnectSerial.Name = "btnConnectSerial"
        Me.btnConnectSerial.Size = New System.Drawing.Size(94, 30)
        Me.btnConnectSerial.TabIndex = 3
        Me.btnConnectSerial.Text = "Connect"
        Me.btnConnectSerial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConnectSerial.UseVisualStyleBackColor = True
        '
        'btnRefreshPorts
        '
        Me.btnRefreshPorts.Image = My.Resources.Resources.action_refresh1
        Me.btnRefreshPorts.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefreshPorts.Location = New System.Drawing.Point(365, 15)
        Me.btnRefreshPorts.Name = "btnRefreshPorts"
        Me.btnRefreshPorts.Size = New System.Drawing.Size(84, 30)
        Me.btnRefreshPorts.TabIndex = 2
        Me.btnRefreshPorts.Text = "Refresh"
        Me.btnRefreshPorts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRefreshPorts.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Silver
        Me.Label6.Location = New System.Drawing.Point(12, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Serial Port"
        '
        'sPort
        '
        Me.sPort.WriteBufferSize = 51200
        '
        'timConnectedShow
        '
        Me.timConnectedShow.Enabled = True
        '
        'timCounter
        '
        Me.timCounter.Enabled = True
        Me.timCounter.Interval = 1000
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.TOOLBAR
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.statusCap, Me.statusAlarm, Me.statusConnect, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.statusDetectRate, Me.ToolStripSeparator2, Me.statusWhat, Me.ToolStripLabel3, Me.ToolStripProgressBar1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 725)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(835, 25)
        Me.ToolStrip1.TabIndex = 17
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripLabel1.Text = "Status"
        '
        'statusCap
        '
        Me.statusCap.BackgroundImage = My.Resources.Resources.MENUBAR
        Me.statusCap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.statusCap.Enabled = False
        Me.statusCap.ForeColor = System.Drawing.Color.Silver
        Me.statusCap.Image = CType(resources.GetObject("statusCap.Image"), System.Drawing.Image)
        Me.statusCap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.statusCap.Name = "statusCap"
        Me.statusCap.Size = New System.Drawing.Size(87, 22)
        Me.statusCap.Text = "Not Capturing"
        '
        'statusAlarm
        '
        Me.statusAlarm.BackgroundImage = My.Resources.Resources.MENUBAR
        Me.statusAlarm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.statusAlarm.Enabled = False
        Me.statusAlarm.ForeColor = System.Drawing.Color.Silver
        Me.statusAlarm.Image = CType(resources.GetObject("statusAlarm.Image"), System.Drawing.Image)
        Me.statusAlarm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.statusAlarm.Name = "statusAlarm"
        Me.statusAlarm.Size = New System.Drawing.Size(117, 22)
        Me.statusAlarm.Text = "Not Sending Alarms"
        '
        'statusConnect
        '
        Me.statusConnect.BackgroundImage = My.Resources.Resources.MENUBAR
        Me.statusConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.statusConnect.Enabled = False
        Me.statusConnect.ForeColor = System.Drawing.Color.Silver
        Me.statusConnect.Image = CType(resources.GetObject("statusConnect.Image"), System.Drawing.Image)
        Me.statusConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.statusConnect.Name = "statusConnect"
        Me.statusConnect.Size = New System.Drawing.Size(83, 22)
        Me.statusConnect.Text = "Disconnected"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripLabel2.Text = "Detections Percentage"
        '
        'statusDetectRate
        '
        Me.statusDetectRate.BackgroundImage = My.Resources.Resources.MENUBAR
        Me.statusDetectRate.ForeColor = System.Drawing.Color.White
        Me.statusDetectRate.Name = "statusDetectRate"
        Me.statusDetectRate.Size = New System.Drawing.Size(13, 22)
        Me.statusDetectRate.Text = "0"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'statusWhat
        '
        Me.statusWhat.BackgroundImage = My.Resources.Resources.MENUBAR
        Me.statusWhat.ForeColor = System.Drawing.Color.White
        Me.statusWhat.Image = My.Resources.Resources.icon_accept
        Me.statusWhat.Name = "statusWhat"
        Me.statusWhat.Size = New System.Drawing.Size(32, 22)
        Me.statusWhat.Text = "..."
        Me.statusWhat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(64, 22)
        Me.ToolStripLabel3.Text = "Wait Time:"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripProgressBar1.Step = 1
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'chkAlarm
        '
        Me.chkAlarm.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAlarm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAlarm.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkAlarm.Image = My.Resources.Resources.bell_go
        Me.chkAlarm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAlarm.Location = New System.Drawing.Point(420, 14)
        Me.chkAlarm.Name = "chkAlarm"
        Me.chkAlarm.Size = New System.Drawing.Size(88, 23)
        Me.chkAlarm.TabIndex = 3
        Me.chkAlarm.Text = "Send Alarm"
        Me.chkAlarm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAlarm.UseVisualStyleBackColor = True
        '
        'chkCapture
        '
        Me.chkCapture.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCapture.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCapture.ForeColor = System.Drawing.Color.Gainsboro
        Me.chkCapture.Image = My.Resources.Resources.camera_link
        Me.chkCapture.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkCapture.Location = New System.Drawing.Point(332, 14)
        Me.chkCapture.Name = "chkCapture"
        Me.chkCapture.Size = New System.Drawing.Size(82, 23)
        Me.chkCapture.TabIndex = 2
        Me.chkCapture.Text = "Capture"
        Me.chkCapture.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCapture.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(835, 750)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grpHardware)
        Me.Controls.Add(Me.TrackWaitTime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TrackDetectionsPerSecond)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TrackNeighbors)
        Me.Controls.Add(Me.TrackSens)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PicsContainer)
        Me.Controls.Add(Me.chkAlarm)
        Me.Controls.Add(Me.chkCapture)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form1"
        Me.Text = "My Project"
        Me.PicsContainer.ResumeLayout(False)
        Me.PicsContainer.PerformLayout()
        CType(Me.imgCamera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDetection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackSens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackNeighbors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackDetectionsPerSecond, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackWaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHardware.ResumeLayout(False)
        Me.grpHardware.PerformLayout()
        CType(Me.trackLightOutput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCapture As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents PicsContainer As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents imgCamera As Emgu.CV.UI.ImageBox
    Friend WithEvents imgDetection As Emgu.CV.UI.ImageBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MyToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrackSens As System.Windows.Forms.TrackBar
    Friend WithEvents TrackNeighbors As System.Windows.Forms.TrackBar
    Friend WithEvents timStatus As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrackDetectionsPerSecond As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackWaitTime As System.Windows.Forms.TrackBar
    Friend WithEvents grpHardware As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents sPort As System.IO.Ports.SerialPort
    Friend WithEvents btnConnectSerial As System.Windows.Forms.Button
    Friend WithEvents btnRefreshPorts As System.Windows.Forms.Button
    Friend WithEvents cboPorts As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoLightOut As System.Windows.Forms.CheckBox
    Friend WithEvents trackLightOutput As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblLightIntensity As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents txtSerialData As System.Windows.Forms.TextBox
    Friend WithEvents timConnectedShow As System.Windows.Forms.Timer
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statusCap As System.Windows.Forms.ToolStripButton
    Friend WithEvents statusAlarm As System.Windows.Forms.ToolStripButton
    Friend WithEvents statusConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statusDetectRate As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statusWhat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents timCounter As System.Windows.Forms.Timer

End Class
End Namespace
