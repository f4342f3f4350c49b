' Drives a Windows Forms load tester that sends RADIUS authentication and accounting packets
' through RADIUS_Simulator objects. Packets go out once per button click, on a repeating timer, or
' from many background threads that each run a Tester. Rads is the shared hub: every mode adds
' simulators to it, RefreshLabels adds their counters into the display, and StopAll empties it
' along with the tester and thread collections. Running and SetPanels keep the form consistent:
' starting locks the settings and relabels the start button as a stop button, and StopAll reverses
' both. Settings are read from an XML file beside the executable at load and written back on
' close.
Option Explicit On 

Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.IO

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' True from a successful start until StopAll, and in the single-packet handlers after a failed
    ''' send. Timer1_Tick and SendPackets read it to decide whether to keep sending.
    ''' </summary>
    Dim Running As Boolean = False
    ''' <summary>
    ''' Holds the simulators whose counters RefreshLabels sums.
    ''' </summary>
    Dim Rads As New Collection()
    ''' <summary>
    ''' Testers is keyed "1", "2", … and TesterThreads by thread name ("RADIUSTester1", …). Both are
    ''' filled in pairs in fast mode, so StopAll can remove one item from each per loop pass.
    ''' </summary>
    Dim Testers As New Collection()
    Dim TesterThreads As New Collection()

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Settings load first so that a saved server address takes priority over the local-host
        ' default below.
        LoadSettings()
        'Set server ip to local
        If txtServer.Text = "" Then
            ' When no address was saved, the server field is filled with the first address
            ' resolved for this machine's host name.
            Dim MyHost As System.Net.IPHostEntry = System.Net.Dns.Resolve(System.Net.Dns.GetHostName)
            txtServer.Text = MyHost.AddressList(0).ToString
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' End terminates the process at once, so the settings must be saved before it.
        SaveSettings()
        End
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim frm As New frmAbout()
        frm.ShowDialog()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        'Check for valid Server IP
        If IsValidIP(txtServer.Text) = False Then Exit Sub
        'Check to see if only close form or main
        If btnClose.Enabled = True Then
            'Check if at least one packet type is selected
            If (chkAuth.Checked Or chkAccStart.Checked Or chkAccStop.Checked) = False Then
                MsgBox("At least one packet type must be selected")
                Exit Sub
            End If
        End If
        'Based on Radio buttons in auto mode, Main program will act different
        If Running Then
            'Stop All
            StopAll()
        Else
            'Start test
            If RadioAuto.Checked Then
                'Timer Based
                If (chkSendEmail.Checked And (txtEmailFrom.Text = "" Or txtEmailServer.Text = "" Or txtEmailTo.Text = "")) Then
                    System.Windows.Forms.MessageBox.Show("Email Server, From address or To address are not specified.")
                    Exit Sub
                End If
                ' Timer mode uses one simulator, which Timer1_Tick reaches as Rads.Item(1); Rads
                ' is empty at this point because StopAll clears it.
                Running = True
                ' Speed.Value is in seconds and Timer1.Interval is in milliseconds, so a value of
                ' 2.5 gives 2500.
                Timer1.Interval = CInt(1000 * Speed.Value)
                SetPanels(False)
                'Create Radius Simulator Object for single time tests
                Rads.Add(New RADIUS_Simulator(txtServer.Text, CInt(txtAuthPort.Text), CInt(txtAccPort.Text), txtUser.Text, txtPassword.Text, txtSecret.Text))
                RefreshTimer.Start()
                Timer1.Start()
            ElseIf RadioFast.Checked Then
                'Non Stop
                Running = True
                SetPanels(False)
                RefreshTimer.Start()
                'Lets just make sure user is not cracy, or at leat our stuff is not buggy.
                If CInt(Connections.Text) > Connections.Maximum Then
                    Connections.Text = CStr(Connections.Maximum)
                End If
                'Create  multiple simulator Objects and spawn threads to test
                Dim Counter As Integer
                Dim oRadio As RADIUS_Simulator
                Dim oTester As Tester
                Dim oTest As Thread
                'Start spawning threads, add to collection
                For Counter = 1 To CInt(Connections.Text)
                    oRadio = New RADIUS_Simulator(txtServer.Text, CInt(txtAuthPort.Text), CInt(txtAccPort.Text), txtUser.Text, txtPassword.Text, txtSecret.Text)
                    Rads.Add(oRadio)
                    oTester = New Tester(oRadio, CInt(txtTotalUsers.Text), txtUser.Text, txtPassword.Text, chkAuth.Checked, chkAccStart.Checked, chkAccStop.Checked)
                    Testers.Add(oTester, CStr(Counter))
                    oTest = New Thread(AddressOf oTester.StartTesting)
                    oTest.Name = "RADIUSTester" & CStr(Counter)
                    TesterThreads.Add(oTest, oTest.Name)
                    oTest.Start()
                Next
            End If
        End If
    End Sub

    Private Sub btnSendAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendAuth.Click
        If IsValidIP(txtServer.Text) = False Then Exit Sub
        SetPanels(False)
        'Create Radius Simulator Object for single time tests
        Rads.Add(New RADIUS_Simulator(txtServer.Text, CInt(txtAuthPort.Text), CInt(txtAccPort.Text), txtUser.Text, txtPassword.Text, txtSecret.Text))
        ' Collection indexes start at 1, and the buttons that reach this handler are only enabled
        ' while idle, so Rads is empty and item 1 is the simulator just added.
        Dim oRad As RADIUS_Simulator
        oRad = Rads.Item(1)
        Try
            oRad.SendAuthRequest()
        Catch Ex As Exception
            Running = False
            Timer1.Stop()
            MsgBox("Unable to communicate with RADIUS Server. " & Ex.Message)
        End Try
        ' The display is refreshed while the temporary simulator is still in Rads, so its counters
        ' are included before it is removed.
        RefreshLabels()
        SetPanels(True)
        Rads.Remove(1)
    End Sub

    Private Sub btnAccStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccStart.Click
        If IsValidIP(txtServer.Text) = False Then Exit Sub
        SetPanels(False)
        'Create Radius Simulator Object for single time tests
        Rads.Add(New RADIUS_Simulator(txtServer.Text, CInt(txtAuthPort.Text), CInt(txtAccPort.Text), txtUser.Text, txtPassword.Text, txtSecret.Text))
        Dim oRad As RADIUS_Simulator
        oRad = Rads.Item(1)
        Try
            oRad.SendAccStart()
        Catch Ex As Exception
            Timer1.Stop()
            Running = False
            MsgBox("Unable to communicate with RADIUS Server. " & Ex.Message)
        End Try
        RefreshLabels()
        SetPanels(True)
        Rads.Remove(1)
    End Sub

    Private Sub btnAccStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccStop.Click
        If IsValidIP(txtServer.Text) = False Then Exit Sub
        SetPanels(False)
        'Create Radius Simulator Object for single time tests
        Rads.Add(New RADIUS_Simulator(txtServer.Text, CInt(txtAuthPort.Text), CInt(txtAccPort.Text), txtUser.Text, txtPassword.Text, txtSecret.Text))
        Dim oRad As RADIUS_Simulator
        oRad = Rads.Item(1)
        Try
            oRad.SendAccStop()
        Catch Ex As Exception
            Timer1.Stop()
            Running = False
            MsgBox("Unable to communicate with RADIUS Server. " & Ex.Message)
        End Try
        RefreshLabels()
        SetPanels(True)
        Rads.Remove(1)
    End Sub

    Private Sub Speed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed.ValueChanged
        ' Changing Speed during a timer run takes effect on the next interval.
        Timer1.Interval = CInt(1000 * Speed.Value)
    End Sub

    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        SaveSettings()
        End
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped while packets are sent. SendPackets can block on the network or
        ' pump messages through SetPanels, and ticks must not overlap. It restarts only if no stop
        ' happened during the send.
        Timer1.Stop()
        SendPackets(Rads.Item(1))
        'If user requested Stop
        If Running = False Then Exit Sub
        Timer1.Start()
    End Sub

    Private Sub RadioAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAuto.CheckedChanged
        ' Timer mode uses the interval settings and a single simulator, while fast mode uses the
        ' connection count instead, so each mode enables only its own inputs.
        If RadioAuto.Checked Then
            grpTimer.Enabled = True
            Connections.Enabled = False
            lblConnections.Enabled = False
        Else
            grpTimer.Enabled = False
            Connections.Enabled = True
            lblConnections.Enabled = True
        End If
    End Sub

    Private Sub SendPackets(ByVal Rad As RADIUS_Simulator)
        Try
            'Send all available packets
            If Running = False Then Exit Sub
            If chkAuth.Checked Then Rad.SendAuthRequest()
            If Running = False Then Exit Sub
            If chkAccStart.Checked Then Rad.SendAccStart()
            If Running = False Then Exit Sub
            If chkAccStop.Checked Then Rad.SendAccStop()
        Catch Ex As Exception
            ' With e-mail on, a failure does not stop the test. The timer keeps running, and every
            ' failing tick sends another message. A message that cannot be sent is dropped.
            If chkSendEmail.Checked = True Then
                Try
                    SendEmailNotification()
                Catch MailEx As Exception
                End Try
            Else
                'Most possibly Radius server does not respond.
                'So we end here to save time
                StopAll()
                MsgBox("Unable to communicate with RADIUS Server. " & Ex.Message)
            End If
        End Try
    End Sub

    'Open and Closes all panels and buttons based on parameter
    Private Sub SetPanels(ByVal State As Boolean)
        ' btnStart is left out of the list below, so it stays usable as the Stop button while
        ' everything else is locked.
        If State Then
            btnStart.Text = "Start"
        Else
            btnStart.Text = "Stop"
        End If
        grpSettings.Enabled = State
        grpAutoMode.Enabled = State
        grpAutoPackets.Enabled = State
        btnAccStart.Enabled = State
        btnAccStop.Enabled = State
        btnSendAuth.Enabled = State
        btnAbout.Enabled = State
        btnClose.Enabled = State
        btnClear.Enabled = State
        ' DoEvents repaints the changed controls before a possibly long blocking send starts.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    'Updates counter stats
    Private Sub RefreshLabels()
        Dim oRad As RADIUS_Simulator
        Dim AuthRequestsCounter As Long
        Dim AccStartCounter As Long
        Dim AccStopCounter As Long
        Dim TotalRequest As Long
        ' Each label is raised by each simulator's current counter value, added to the number
        ' already shown. For example, a label showing 10 with two simulators whose
        ' AuthRequestsCounter values are 3 and 5 becomes 18.
        For Each oRad In Rads
            AuthRequestsCounter = oRad.AuthRequestsCounter
            AccStartCounter = oRad.AccStartCounter
            AccStopCounter = oRad.AccStopCounter
            TotalRequest = TotalRequest + AuthRequestsCounter + AccStartCounter + AccStopCounter
            lblAuthRequests.Text = CStr(CInt(lblAuthRequests.Text) + AuthRequestsCounter)
            lblAccStart.Text = CStr(CInt(lblAccStart.Text) + AccStartCounter)
            lblAccStop.Text = CStr(CInt(lblAccStop.Text) + AccStopCounter)
            lblAuthAccept.Text = CStr(CInt(lblAuthAccept.Text) + oRad.AuthAcceptCounter)
            lblAuthReject.Text = CStr(CInt(lblAuthReject.Text) + oRad.AuthRejectCounter)
            lblAccACK.Text = CStr(CInt(lblAccACK.Text) + oRad.AccACKCounter)
        Next
        ' lblReqSpeed shows the total of all three request counters over every simulator read in
        ' this call, not an accumulated figure.
        lblReqSpeed.Text = TotalRequest.ToString()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    'Timer for stress/auto mode
    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        ' RefreshTimer runs only in timer and fast modes; single-packet buttons call RefreshLabels
        ' directly.
        RefreshLabels()
    End Sub

    'Close all threads and collections
    Private Sub StopAll()
        Running = False
        ' Running is cleared first so that an in-progress SendPackets or Timer1_Tick sees the stop
        ' and does not restart Timer1.
        Timer1.Stop()
        RefreshTimer.Stop()
        SetPanels(True)
        Dim oTest As Thread
        'Clean collections
        While Rads.Count > 0
            Rads.Remove(1)
        End While
        While TesterThreads.Count > 0
            oTest = TesterThreads.Item(1)
            ' Interrupt raises ThreadInterruptedException in the thread when it blocks in a wait,
            ' sleep or join. It does not wait for the thread to finish.
            oTest.Interrupt()
            TesterThreads.Remove(1)
            Testers.Remove(1)
        End While
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Only the displayed totals are reset; the simulators' own counters are not touched.
        lblAuthRequests.Text = "0"
        lblAccStart.Text = "0"
        lblAccStop.Text = "0"
        lblAuthAccept.Text = "0"
        lblAuthReject.Text = "0"
        lblAccACK.Text = "0"
        lblReqSpeed.Text = "0"
    End Sub

    Private Sub btnValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValues.Click
        Dim frm As New frmValues()
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shows its own message box on failure, so callers just exit when it returns False.
    ''' </summary>
    Private Function IsValidIP(ByVal IP_Address As String) As Boolean
        If IP_Address = "" Then
            System.Windows.Forms.MessageBox.Show("A server IP address is required.")
            Return False
        End If
        'Check for format
        Dim re As Regex = New Regex("^(([1-2]?\d{1,2}|\*)\." & "([1-2]?\d{1,2}|\*)\.([1-2]?\d{1,2}|\*)\." & "([1-2]?\d{1,2}|\*)|\*)$")
        If re.IsMatch(IP_Address) = False Then
            System.Windows.Forms.MessageBox.Show("A server IP address must be in form of xxx.xxx.xxx.xxx")
            Return False
        End If
        Return True
    End Function

    Private Sub SendEmailNotification()
        ' SmtpServer is a shared static setting, so it is set on every send to match the current
        ' text box.
        System.Web.Mail.SmtpMail.SmtpServer = txtEmailServer.Text
        Dim oMail As New System.Web.Mail.MailMessage
        oMail.From = txtEmailFrom.Text
        oMail.To = txtEmailTo.Text
        oMail.Body = txtEmailBody.Text
        ' Send exceptions are not caught here; SendPackets discards them.
        System.Web.Mail.SmtpMail.Send(oMail)
        oMail = Nothing
    End Sub

    'Reads config file. this is required beause some end users might not able to edit XML config file
    'and default settings here are helpful
    Private Sub LoadSettings()
        Dim Config As New XmlDocument()
        ' With no resolver set, loading the file does not fetch external DTDs or entities.
        Config.XmlResolver = Nothing
        Dim SettingsFile As String = AppDomain.CurrentDomain.BaseDirectory & "LoadTest.Config"
        Try
            ' With no file, the values set on the form at design time remain.
            If File.Exists(SettingsFile) = False Then Exit Sub
            Config.Load(SettingsFile)
            Dim documentElement As XmlNode = Config.DocumentElement
            ' Each element is optional; a missing one leaves that field unchanged. The names match
            ' those written by SaveSettings.
            If Not documentElement.Item("Server_IP") Is Nothing Then
                Me.txtServer.Text = documentElement.Item("Server_IP").InnerText
            End If
            If Not documentElement.Item("Secret") Is Nothing Then
                Me.txtSecret.Text = documentElement.Item("Secret").InnerText
            End If
            If Not documentElement.Item("RADIUS_Port") Is Nothing Then
                Me.txtAuthPort.Text = documentElement.Item("RADIUS_Port").InnerText
            End If
            If Not documentElement.Item("Accounting_Port") Is Nothing Then
                Me.txtAccPort.Text = documentElement.Item("Accounting_Port").InnerText
            End If
            If Not documentElement.Item("User_ID") Is Nothing Then
                Me.txtUser.Text = documentElement.Item("User_ID").InnerText
            End If
            If Not documentElement.Item("Password") Is Nothing Then
                Me.txtPassword.Text = documentElement.Item("Password").InnerText
            End If
            If Not documentElement.Item("Email_Server") Is Nothing Then
                Me.txtEmailServer.Text = documentElement.Item("Email_Server").InnerText
            End If
            If Not documentElement.Item("Email_From") Is Nothing Then
                Me.txtEmailFrom.Text = documentElement.Item("Email_From").InnerText
            End If
            If Not documentElement.Item("Email_To") Is Nothing Then
                Me.txtEmailTo.Text = documentElement.Item("Email_To").InnerText
            End If
            If Not documentElement.Item("Email_Body") Is Nothing Then
                Me.txtEmailBody.Text = documentElement.Item("Email_Body").InnerText
            End If
        Catch canNotReadConfigFile As XmlException
            MessageBox.Show("Cannot read config file. Error description follows: " + canNotReadConfigFile.Message)
        End Try

    End Sub

    Private Sub SaveSettings()
        Dim Config As New XmlDocument()
        Dim SettingsFile As String = AppDomain.CurrentDomain.BaseDirectory & "LoadTest.Config"
        ' A new document is built each time, so the saved file always holds exactly these ten
        ' elements in this order.
        Config.LoadXml("<settings></settings>")
        AddSetting(Config, "Server_IP", Me.txtServer.Text)
        AddSetting(Config, "Secret", Me.txtSecret.Text)
        AddSetting(Config, "RADIUS_Port", Me.txtAuthPort.Text)
        AddSetting(Config, "Accounting_Port", Me.txtAccPort.Text)
        AddSetting(Config, "User_ID", Me.txtUser.Text)
        AddSetting(Config, "Password", Me.txtPassword.Text)
        AddSetting(Config, "Email_Server", Me.txtEmailServer.Text)
        AddSetting(Config, "Email_From", Me.txtEmailFrom.Text)
        AddSetting(Config, "Email_To", Me.txtEmailTo.Text)
        AddSetting(Config, "Email_Body", Me.txtEmailBody.Text)
        Try
            ' Save overwrites the whole file. A failure is shown but does not stop the close,
            ' which follows with End.
            Config.Save(SettingsFile)
        Catch ex As Exception
            MessageBox.Show("Error while saving config file: " + ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Name becomes an XML element name, so it must be a valid XML name; Value is stored as escaped
    ''' text.
    ''' </summary>
    Private Sub AddSetting(ByVal Settings As XmlDocument, ByVal Name As String, ByVal Value As String)
        Dim documentElement As XmlNode = Settings.DocumentElement
        Dim element As XmlElement = Settings.CreateElement(Name)
        element.InnerText = Value
        documentElement.AppendChild(element)
    End Sub

End Class
