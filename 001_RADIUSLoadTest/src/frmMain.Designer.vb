Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSendAuth As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblAuthRequests As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAuthAccept As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblAuthReject As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSecret As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAuthPort As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblAccACK As System.Windows.Forms.Label
    Friend WithEvents txtAccPort As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkAuth As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccStop As System.Windows.Forms.CheckBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents grpAuth As System.Windows.Forms.GroupBox
    Friend WithEvents grpAcc As System.Windows.Forms.GroupBox
    Friend WithEvents grpAutoPackets As System.Windows.Forms.GroupBox
    Friend WithEvents grpAutoMode As System.Windows.Forms.GroupBox
    Friend WithEvents Speed As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioFast As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioAuto As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblReqSpeed As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblAccStop As System.Windows.Forms.Label
    Friend WithEvents btnAccStop As System.Windows.Forms.Button
    Friend WithEvents lblAccStart As System.Windows.Forms.Label
    Friend WithEvents btnAccStart As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTotalUsers As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents HP As System.Windows.Forms.HelpProvider
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents Connections As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnValues As System.Windows.Forms.Button
    Friend WithEvents tab_Manual As System.Windows.Forms.TabPage
    Friend WithEvents grpCounters As System.Windows.Forms.GroupBox
    Friend WithEvents tab_Stress As System.Windows.Forms.TabPage
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents grpTimer As System.Windows.Forms.GroupBox
    Friend WithEvents chkSendEmail As System.Windows.Forms.CheckBox
    Friend WithEvents lblConnections As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Tab_Notification As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtEmailServer As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailTo As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailBody As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpAutoMode = New System.Windows.Forms.GroupBox()
        Me.grpTimer = New System.Windows.Forms.GroupBox()
        Me.chkSendEmail = New System.Windows.Forms.CheckBox()
        Me.Speed = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Connections = New System.Windows.Forms.NumericUpDown()
        Me.lblConnections = New System.Windows.Forms.Label()
        Me.RadioFast = New System.Windows.Forms.RadioButton()
        Me.RadioAuto = New System.Windows.Forms.RadioButton()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.grpAutoPackets = New System.Windows.Forms.GroupBox()
        Me.chkAccStop = New System.Windows.Forms.CheckBox()
        Me.chkAccStart = New System.Windows.Forms.CheckBox()
        Me.chkAuth = New System.Windows.Forms.CheckBox()
        Me.txtTotalUsers = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblReqSpeed = New System.Windows.Forms.Label()
        Me.grpAuth = New System.Windows.Forms.GroupBox()
        Me.lblAuthReject = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblAuthAccept = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblAuthRequests = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSendAuth = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpSettings = New System.Windows.Forms.GroupBox()
        Me.txtAccPort = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAuthPort = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSecret = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpAcc = New System.Windows.Forms.GroupBox()
        Me.lblAccStop = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblAccACK = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblAccStart = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnValues = New System.Windows.Forms.Button()
        Me.btnAccStop = New System.Windows.Forms.Button()
        Me.btnAccStart = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.HP = New System.Windows.Forms.HelpProvider()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tab_Manual = New System.Windows.Forms.TabPage()
        Me.tab_Stress = New System.Windows.Forms.TabPage()
        Me.Tab_Notification = New System.Windows.Forms.TabPage()
        Me.txtEmailBody = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtEmailTo = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtEmailFrom = New System.Windows.Forms.TextBox()
        Me.txtEmailServer = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.grpCounters = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpAutoMode.SuspendLayout()
        Me.grpTimer.SuspendLayout()
        CType(Me.Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Connections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAutoPackets.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpAuth.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.grpAcc.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tab_Manual.SuspendLayout()
        Me.tab_Stress.SuspendLayout()
        Me.Tab_Notification.SuspendLayout()
        Me.grpCounters.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grpAutoMode)
        Me.GroupBox1.Controls.Add(Me.btnStart)
        Me.GroupBox1.Controls.Add(Me.grpAutoPackets)
        Me.GroupBox1.Controls.Add(Me.txtTotalUsers)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 232)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auto Request Settings"
        '
        'grpAutoMode
        '
        Me.grpAutoMode.Controls.Add(Me.grpTimer)
        Me.grpAutoMode.Controls.Add(Me.Connections)
        Me.grpAutoMode.Controls.Add(Me.lblConnections)
        Me.grpAutoMode.Controls.Add(Me.RadioFast)
        Me.grpAutoMode.Controls.Add(Me.RadioAuto)
        Me.grpAutoMode.Location = New System.Drawing.Point(16, 16)
        Me.grpAutoMode.Name = "grpAutoMode"
        Me.grpAutoMode.Size = New System.Drawing.Size(336, 104)
        Me.grpAutoMode.TabIndex = 0
        Me.grpAutoMode.TabStop = False
        Me.grpAutoMode.Text = "Frequency"
        '
        'grpTimer
        '
        Me.grpTimer.Controls.Add(Me.chkSendEmail)
        Me.grpTimer.Controls.Add(Me.Speed)
        Me.grpTimer.Controls.Add(Me.Label17)
        Me.grpTimer.Controls.Add(Me.Label3)
        Me.grpTimer.Location = New System.Drawing.Point(104, 8)
        Me.grpTimer.Name = "grpTimer"
        Me.grpTimer.Size = New System.Drawing.Size(192, 64)
        Me.grpTimer.TabIndex = 25
        Me.grpTimer.TabStop = False
        '
        'chkSendEmail
        '
        Me.chkSendEmail.Location = New System.Drawing.Point(8, 40)
        Me.chkSendEmail.Name = "chkSendEmail"
        Me.chkSendEmail.Size = New System.Drawing.Size(176, 16)
        Me.chkSendEmail.TabIndex = 25
        Me.chkSendEmail.Text = "Send e-mail notification if fails"
        '
        'Speed
        '
        Me.Speed.DecimalPlaces = 2
        Me.HP.SetHelpString(Me.Speed, "This specifies delay between each request, in Seconds.")
        Me.Speed.Location = New System.Drawing.Point(48, 16)
        Me.Speed.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.Speed.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.Speed.Name = "Speed"
        Me.HP.SetShowHelp(Me.Speed, True)
        Me.Speed.Size = New System.Drawing.Size(56, 20)
        Me.Speed.TabIndex = 1
        Me.Speed.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(104, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 16)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Seconds"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "every"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Connections
        '
        Me.Connections.Enabled = False
        Me.Connections.Location = New System.Drawing.Point(176, 80)
        Me.Connections.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Connections.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Connections.Name = "Connections"
        Me.Connections.Size = New System.Drawing.Size(56, 20)
        Me.Connections.TabIndex = 3
        Me.Connections.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblConnections
        '
        Me.lblConnections.Location = New System.Drawing.Point(104, 80)
        Me.lblConnections.Name = "lblConnections"
        Me.lblConnections.Size = New System.Drawing.Size(72, 16)
        Me.lblConnections.TabIndex = 23
        Me.lblConnections.Text = "Connections:"
        Me.lblConnections.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'RadioFast
        '
        Me.HP.SetHelpString(Me.RadioFast, "When you select this option, a loop is used to send requests. There will be no t" & _
                "ime intervals involved. It's faster than ""Timer Based "" option.")
        Me.RadioFast.Location = New System.Drawing.Point(16, 80)
        Me.RadioFast.Name = "RadioFast"
        Me.HP.SetShowHelp(Me.RadioFast, True)
        Me.RadioFast.Size = New System.Drawing.Size(80, 16)
        Me.RadioFast.TabIndex = 2
        Me.RadioFast.Text = "Non stop"
        '
        'RadioAuto
        '
        Me.RadioAuto.Checked = True
        Me.HP.SetHelpString(Me.RadioAuto, "If you select this option, packets are sent to server based on time intervals.")
        Me.RadioAuto.Location = New System.Drawing.Point(16, 16)
        Me.RadioAuto.Name = "RadioAuto"
        Me.HP.SetShowHelp(Me.RadioAuto, True)
        Me.RadioAuto.Size = New System.Drawing.Size(88, 16)
        Me.RadioAuto.TabIndex = 0
        Me.RadioAuto.TabStop = True
        Me.RadioAuto.Text = "Timer Based"
        '
        'btnStart
        '
        Me.btnStart.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HP.SetHelpString(Me.btnStart, "Starts and Stops Auto mode")
        Me.btnStart.Location = New System.Drawing.Point(248, 176)
        Me.btnStart.Name = "btnStart"
        Me.HP.SetShowHelp(Me.btnStart, True)
        Me.btnStart.Size = New System.Drawing.Size(56, 24)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "Start"
        '
        'grpAutoPackets
        '
        Me.grpAutoPackets.Controls.Add(Me.chkAccStop)
        Me.grpAutoPackets.Controls.Add(Me.chkAccStart)
        Me.grpAutoPackets.Controls.Add(Me.chkAuth)
        Me.grpAutoPackets.Location = New System.Drawing.Point(16, 152)
        Me.grpAutoPackets.Name = "grpAutoPackets"
        Me.grpAutoPackets.Size = New System.Drawing.Size(168, 72)
        Me.grpAutoPackets.TabIndex = 0
        Me.grpAutoPackets.TabStop = False
        Me.grpAutoPackets.Text = "Send These Packets"
        '
        'chkAccStop
        '
        Me.HP.SetHelpString(Me.chkAccStop, "If selected, Accounting Stop packets will be sent to server in Auto mode.")
        Me.chkAccStop.Location = New System.Drawing.Point(16, 48)
        Me.chkAccStop.Name = "chkAccStop"
        Me.HP.SetShowHelp(Me.chkAccStop, True)
        Me.chkAccStop.Size = New System.Drawing.Size(144, 16)
        Me.chkAccStop.TabIndex = 2
        Me.chkAccStop.Text = "Accounting Stop"
        '
        'chkAccStart
        '
        Me.HP.SetHelpString(Me.chkAccStart, "If selected, Accounting Start packets will be sent to server in Auto mode.")
        Me.chkAccStart.Location = New System.Drawing.Point(16, 32)
        Me.chkAccStart.Name = "chkAccStart"
        Me.HP.SetShowHelp(Me.chkAccStart, True)
        Me.chkAccStart.Size = New System.Drawing.Size(144, 16)
        Me.chkAccStart.TabIndex = 1
        Me.chkAccStart.Text = "Accounting Start"
        '
        'chkAuth
        '
        Me.HP.SetHelpString(Me.chkAuth, "If selected, Authentication packets will be sent to server in Auto mode.")
        Me.chkAuth.Location = New System.Drawing.Point(16, 16)
        Me.chkAuth.Name = "chkAuth"
        Me.HP.SetShowHelp(Me.chkAuth, True)
        Me.chkAuth.Size = New System.Drawing.Size(144, 16)
        Me.chkAuth.TabIndex = 0
        Me.chkAuth.Text = "Authentication Request"
        '
        'txtTotalUsers
        '
        Me.HP.SetHelpString(Me.txtTotalUsers, "When this number is zero, program will send the same UserID and Password you ente" & _
                "r. If greater than zero, (like 100) a random number between 0 and value of this " & _
                "field (ie. 100) will be attached to the end of both UserID and Password(ie. user0" & _
                " to user100) .")
        Me.txtTotalUsers.Location = New System.Drawing.Point(192, 128)
        Me.txtTotalUsers.Name = "txtTotalUsers"
        Me.HP.SetShowHelp(Me.txtTotalUsers, True)
        Me.txtTotalUsers.Size = New System.Drawing.Size(40, 20)
        Me.txtTotalUsers.TabIndex = 4
        Me.txtTotalUsers.Text = "0"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 16)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Total Number of Users to simulate:"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(32, 216)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(104, 24)
        Me.btnClear.TabIndex = 2
        Me.btnClear.Text = "Reset Counters"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.lblReqSpeed)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 160)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(152, 48)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Overall Performance"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(64, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Requests/Sec"
        '
        'lblReqSpeed
        '
        Me.lblReqSpeed.Location = New System.Drawing.Point(16, 24)
        Me.lblReqSpeed.Name = "lblReqSpeed"
        Me.lblReqSpeed.Size = New System.Drawing.Size(40, 16)
        Me.lblReqSpeed.TabIndex = 7
        Me.lblReqSpeed.Text = "0"
        Me.lblReqSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpAuth
        '
        Me.grpAuth.Controls.Add(Me.lblAuthReject)
        Me.grpAuth.Controls.Add(Me.Label7)
        Me.grpAuth.Controls.Add(Me.lblAuthAccept)
        Me.grpAuth.Controls.Add(Me.Label6)
        Me.grpAuth.Controls.Add(Me.lblAuthRequests)
        Me.grpAuth.Controls.Add(Me.Label5)
        Me.grpAuth.Location = New System.Drawing.Point(8, 16)
        Me.grpAuth.Name = "grpAuth"
        Me.grpAuth.Size = New System.Drawing.Size(152, 72)
        Me.grpAuth.TabIndex = 4
        Me.grpAuth.TabStop = False
        Me.grpAuth.Text = "Authentication"
        '
        'lblAuthReject
        '
        Me.lblAuthReject.Location = New System.Drawing.Point(96, 48)
        Me.lblAuthReject.Name = "lblAuthReject"
        Me.lblAuthReject.Size = New System.Drawing.Size(48, 16)
        Me.lblAuthReject.TabIndex = 8
        Me.lblAuthReject.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Reject Count:"
        '
        'lblAuthAccept
        '
        Me.lblAuthAccept.Location = New System.Drawing.Point(96, 32)
        Me.lblAuthAccept.Name = "lblAuthAccept"
        Me.lblAuthAccept.Size = New System.Drawing.Size(48, 16)
        Me.lblAuthAccept.TabIndex = 6
        Me.lblAuthAccept.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Accept Count:"
        '
        'lblAuthRequests
        '
        Me.lblAuthRequests.Location = New System.Drawing.Point(96, 16)
        Me.lblAuthRequests.Name = "lblAuthRequests"
        Me.lblAuthRequests.Size = New System.Drawing.Size(48, 16)
        Me.lblAuthRequests.TabIndex = 4
        Me.lblAuthRequests.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Request Count:"
        '
        'btnSendAuth
        '
        Me.HP.SetHelpString(Me.btnSendAuth, "Sends an Authentication request to RADIUS server, based on the information from " & _
                """General Settings"".")
        Me.btnSendAuth.Location = New System.Drawing.Point(32, 168)
        Me.btnSendAuth.Name = "btnSendAuth"
        Me.HP.SetShowHelp(Me.btnSendAuth, True)
        Me.btnSendAuth.Size = New System.Drawing.Size(136, 24)
        Me.btnSendAuth.TabIndex = 0
        Me.btnSendAuth.Text = "Send Access Request"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.txtAccPort)
        Me.grpSettings.Controls.Add(Me.Label11)
        Me.grpSettings.Controls.Add(Me.txtAuthPort)
        Me.grpSettings.Controls.Add(Me.Label4)
        Me.grpSettings.Controls.Add(Me.txtPassword)
        Me.grpSettings.Controls.Add(Me.Label9)
        Me.grpSettings.Controls.Add(Me.txtUser)
        Me.grpSettings.Controls.Add(Me.Label8)
        Me.grpSettings.Controls.Add(Me.txtSecret)
        Me.grpSettings.Controls.Add(Me.Label2)
        Me.grpSettings.Controls.Add(Me.txtServer)
        Me.grpSettings.Controls.Add(Me.Label1)
        Me.grpSettings.Location = New System.Drawing.Point(8, 8)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(360, 104)
        Me.grpSettings.TabIndex = 0
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "General Settings"
        '
        'txtAccPort
        '
        Me.HP.SetHelpString(Me.txtAccPort, "RADIUS Accounting UDP port number.")
        Me.txtAccPort.Location = New System.Drawing.Point(272, 48)
        Me.txtAccPort.Name = "txtAccPort"
        Me.HP.SetShowHelp(Me.txtAccPort, True)
        Me.txtAccPort.Size = New System.Drawing.Size(48, 20)
        Me.txtAccPort.TabIndex = 3
        Me.txtAccPort.Text = "1813"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Accounting Port:"
        '
        'txtAuthPort
        '
        Me.HP.SetHelpString(Me.txtAuthPort, "RADIUS Authentication UDP port number.")
        Me.txtAuthPort.Location = New System.Drawing.Point(88, 46)
        Me.txtAuthPort.Name = "txtAuthPort"
        Me.HP.SetShowHelp(Me.txtAuthPort, True)
        Me.txtAuthPort.Size = New System.Drawing.Size(48, 20)
        Me.txtAuthPort.TabIndex = 2
        Me.txtAuthPort.Text = "1812"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "RADIUS Port:"
        '
        'txtPassword
        '
        Me.HP.SetHelpString(Me.txtPassword, "Password of the user to send to RADIUS server.")
        Me.txtPassword.Location = New System.Drawing.Point(272, 72)
        Me.txtPassword.Name = "txtPassword"
        Me.HP.SetShowHelp(Me.txtPassword, True)
        Me.txtPassword.Size = New System.Drawing.Size(80, 20)
        Me.txtPassword.TabIndex = 5
        Me.txtPassword.Text = "pass"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(216, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Password:"
        '
        'txtUser
        '
        Me.HP.SetHelpString(Me.txtUser, "UserID of the user to send to RADIUS server.")
        Me.txtUser.Location = New System.Drawing.Point(88, 70)
        Me.txtUser.Name = "txtUser"
        Me.HP.SetShowHelp(Me.txtUser, True)
        Me.txtUser.Size = New System.Drawing.Size(112, 20)
        Me.txtUser.TabIndex = 4
        Me.txtUser.Text = "user"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(48, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "UserID:"
        '
        'txtSecret
        '
        Me.HP.SetHelpString(Me.txtSecret, "This is the shared Secret between RADIUS server and Client.")
        Me.txtSecret.Location = New System.Drawing.Point(272, 24)
        Me.txtSecret.Name = "txtSecret"
        Me.HP.SetShowHelp(Me.txtSecret, True)
        Me.txtSecret.Size = New System.Drawing.Size(80, 20)
        Me.txtSecret.TabIndex = 1
        Me.txtSecret.Text = "secret"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(232, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Secret:"
        '
        'txtServer
        '
        Me.HP.SetHelpString(Me.txtServer, "RADIUS server IP address. Please do not use names.")
        Me.txtServer.Location = New System.Drawing.Point(88, 22)
        Me.txtServer.Name = "txtServer"
        Me.HP.SetShowHelp(Me.txtServer, True)
        Me.txtServer.Size = New System.Drawing.Size(112, 20)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Server Address:"
        '
        'grpAcc
        '
        Me.grpAcc.Controls.Add(Me.lblAccStop)
        Me.grpAcc.Controls.Add(Me.Label15)
        Me.grpAcc.Controls.Add(Me.lblAccACK)
        Me.grpAcc.Controls.Add(Me.Label12)
        Me.grpAcc.Controls.Add(Me.lblAccStart)
        Me.grpAcc.Controls.Add(Me.Label14)
        Me.grpAcc.Location = New System.Drawing.Point(8, 88)
        Me.grpAcc.Name = "grpAcc"
        Me.grpAcc.Size = New System.Drawing.Size(152, 72)
        Me.grpAcc.TabIndex = 5
        Me.grpAcc.TabStop = False
        Me.grpAcc.Text = "Accounting"
        '
        'lblAccStop
        '
        Me.lblAccStop.Location = New System.Drawing.Point(96, 32)
        Me.lblAccStop.Name = "lblAccStop"
        Me.lblAccStop.Size = New System.Drawing.Size(48, 16)
        Me.lblAccStop.TabIndex = 14
        Me.lblAccStop.Text = "0"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Stop Count:"
        '
        'lblAccACK
        '
        Me.lblAccACK.Location = New System.Drawing.Point(96, 48)
        Me.lblAccACK.Name = "lblAccACK"
        Me.lblAccACK.Size = New System.Drawing.Size(48, 16)
        Me.lblAccACK.TabIndex = 11
        Me.lblAccACK.Text = "0"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "ACK Count:"
        '
        'lblAccStart
        '
        Me.lblAccStart.Location = New System.Drawing.Point(96, 16)
        Me.lblAccStart.Name = "lblAccStart"
        Me.lblAccStart.Size = New System.Drawing.Size(48, 16)
        Me.lblAccStart.TabIndex = 9
        Me.lblAccStart.Text = "0"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Start Count:"
        '
        'btnValues
        '
        Me.btnValues.Location = New System.Drawing.Point(208, 200)
        Me.btnValues.Name = "btnValues"
        Me.btnValues.Size = New System.Drawing.Size(136, 24)
        Me.btnValues.TabIndex = 15
        Me.btnValues.Text = "Accounting Values"
        '
        'btnAccStop
        '
        Me.HP.SetHelpString(Me.btnAccStop, "Sends an Accounting Stop request to RADIUS server, based on the information from " & _
                """General Settings"".")
        Me.btnAccStop.Location = New System.Drawing.Point(208, 168)
        Me.btnAccStop.Name = "btnAccStop"
        Me.HP.SetShowHelp(Me.btnAccStop, True)
        Me.btnAccStop.Size = New System.Drawing.Size(136, 24)
        Me.btnAccStop.TabIndex = 1
        Me.btnAccStop.Text = "Send Accounting Stop"
        '
        'btnAccStart
        '
        Me.HP.SetHelpString(Me.btnAccStart, "Sends an Accounting Start request to RADIUS server, based on the information from" & _
                " ""General Settings"".")
        Me.btnAccStart.Location = New System.Drawing.Point(208, 136)
        Me.btnAccStart.Name = "btnAccStart"
        Me.HP.SetShowHelp(Me.btnAccStart, True)
        Me.btnAccStart.Size = New System.Drawing.Size(136, 24)
        Me.btnAccStart.TabIndex = 0
        Me.btnAccStart.Text = "Send Accounting Start"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HP.SetHelpString(Me.btnClose, "Closes the application.")
        Me.btnClose.Location = New System.Drawing.Point(504, 256)
        Me.btnClose.Name = "btnClose"
        Me.HP.SetShowHelp(Me.btnClose, True)
        Me.btnClose.Size = New System.Drawing.Size(64, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        '
        'btnAbout
        '
        Me.HP.SetHelpString(Me.btnAbout, "Shows Program Info.")
        Me.btnAbout.Location = New System.Drawing.Point(432, 256)
        Me.btnAbout.Name = "btnAbout"
        Me.HP.SetShowHelp(Me.btnAbout, True)
        Me.btnAbout.Size = New System.Drawing.Size(64, 24)
        Me.btnAbout.TabIndex = 0
        Me.btnAbout.Text = "About"
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 1000
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_Manual)
        Me.TabControl1.Controls.Add(Me.tab_Stress)
        Me.TabControl1.Controls.Add(Me.Tab_Notification)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(384, 272)
        Me.TabControl1.TabIndex = 6
        '
        'tab_Manual
        '
        Me.tab_Manual.Controls.Add(Me.grpSettings)
        Me.tab_Manual.Controls.Add(Me.btnSendAuth)
        Me.tab_Manual.Controls.Add(Me.btnAccStart)
        Me.tab_Manual.Controls.Add(Me.btnAccStop)
        Me.tab_Manual.Controls.Add(Me.btnValues)
        Me.tab_Manual.Location = New System.Drawing.Point(4, 22)
        Me.tab_Manual.Name = "tab_Manual"
        Me.tab_Manual.Size = New System.Drawing.Size(376, 246)
        Me.tab_Manual.TabIndex = 0
        Me.tab_Manual.Text = "Manual Test"
        '
        'tab_Stress
        '
        Me.tab_Stress.Controls.Add(Me.GroupBox1)
        Me.tab_Stress.Location = New System.Drawing.Point(4, 22)
        Me.tab_Stress.Name = "tab_Stress"
        Me.tab_Stress.Size = New System.Drawing.Size(376, 246)
        Me.tab_Stress.TabIndex = 1
        Me.tab_Stress.Text = "Stress Test"
        '
        'Tab_Notification
        '
        Me.Tab_Notification.Controls.Add(Me.txtEmailBody)
        Me.Tab_Notification.Controls.Add(Me.Label20)
        Me.Tab_Notification.Controls.Add(Me.txtEmailTo)
        Me.Tab_Notification.Controls.Add(Me.Label19)
        Me.Tab_Notification.Controls.Add(Me.txtEmailFrom)
        Me.Tab_Notification.Controls.Add(Me.txtEmailServer)
        Me.Tab_Notification.Controls.Add(Me.Label18)
        Me.Tab_Notification.Controls.Add(Me.Label16)
        Me.Tab_Notification.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Notification.Name = "Tab_Notification"
        Me.Tab_Notification.Size = New System.Drawing.Size(376, 246)
        Me.Tab_Notification.TabIndex = 2
        Me.Tab_Notification.Text = "Notification"
        '
        'txtEmailBody
        '
        Me.txtEmailBody.Location = New System.Drawing.Point(136, 80)
        Me.txtEmailBody.Multiline = True
        Me.txtEmailBody.Name = "txtEmailBody"
        Me.txtEmailBody.Size = New System.Drawing.Size(216, 88)
        Me.txtEmailBody.TabIndex = 7
        Me.txtEmailBody.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 80)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Message body:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtEmailTo
        '
        Me.txtEmailTo.Location = New System.Drawing.Point(136, 56)
        Me.txtEmailTo.Name = "txtEmailTo"
        Me.txtEmailTo.Size = New System.Drawing.Size(216, 20)
        Me.txtEmailTo.TabIndex = 5
        Me.txtEmailTo.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 56)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(112, 16)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "To (e-mail Address):"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtEmailFrom
        '
        Me.txtEmailFrom.Location = New System.Drawing.Point(136, 32)
        Me.txtEmailFrom.Name = "txtEmailFrom"
        Me.txtEmailFrom.Size = New System.Drawing.Size(216, 20)
        Me.txtEmailFrom.TabIndex = 3
        Me.txtEmailFrom.Text = ""
        '
        'txtEmailServer
        '
        Me.txtEmailServer.Location = New System.Drawing.Point(136, 8)
        Me.txtEmailServer.Name = "txtEmailServer"
        Me.txtEmailServer.Size = New System.Drawing.Size(216, 20)
        Me.txtEmailServer.TabIndex = 2
        Me.txtEmailServer.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 16)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "From (e-mail Address):"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 16)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Mail Server address:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'grpCounters
        '
        Me.grpCounters.Controls.Add(Me.btnClear)
        Me.grpCounters.Controls.Add(Me.GroupBox4)
        Me.grpCounters.Controls.Add(Me.grpAuth)
        Me.grpCounters.Controls.Add(Me.grpAcc)
        Me.grpCounters.Location = New System.Drawing.Point(400, 0)
        Me.grpCounters.Name = "grpCounters"
        Me.grpCounters.Size = New System.Drawing.Size(168, 248)
        Me.grpCounters.TabIndex = 7
        Me.grpCounters.TabStop = False
        Me.grpCounters.Text = "Counters"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(578, 288)
        Me.Controls.Add(Me.grpCounters)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Melretro RADIUS Load Test Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpAutoMode.ResumeLayout(False)
        Me.grpTimer.ResumeLayout(False)
        CType(Me.Speed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Connections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAutoPackets.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.grpAuth.ResumeLayout(False)
        Me.grpSettings.ResumeLayout(False)
        Me.grpAcc.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tab_Manual.ResumeLayout(False)
        Me.tab_Stress.ResumeLayout(False)
        Me.Tab_Notification.ResumeLayout(False)
        Me.grpCounters.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
