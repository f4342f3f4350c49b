' The load test driven against the FreeRADIUS of scripts/radius.sh on 127.0.0.1 (secret loadsecret, user loadtest/loadpass).
Public Class LoadTestTests
    ''' <summary>
    ''' Shared secret for the whole test run. NewForm puts it in the form and Peer signs its replies
    ''' with it, so both sides agree on the authenticator.
    ''' </summary>
    Const Secret As String = "loadsecret"
    ''' <summary>
    ''' Config file next to the test binaries. Deleting it makes a new frmMain start from defaults.
    ''' SaveSettings writes it, and the next form's Load reads it back.
    ''' </summary>
    Shared ReadOnly ConfigFile As String = AppDomain.CurrentDomain.BaseDirectory & "LoadTest.Config"

    ''' <summary>
    ''' Show runs the form's Load, which fills these boxes from the config file or from defaults.
    ''' The values are set afterwards so they take the place of whatever Load put there.
    ''' </summary>
    Private Shared Function NewForm() As frmMain
        Dim f As New frmMain()
        f.Show()
        f.txtServer.Text = "127.0.0.1" : f.txtSecret.Text = Secret
        f.txtUser.Text = "loadtest" : f.txtPassword.Text = "loadpass"
        f.txtAuthPort.Text = "1812" : f.txtAccPort.Text = "1813"
        Return f
    End Function

    ' Calls a private member of the program, e.g. a click handler.
    Private Shared Function Invoke(o As Object, name As String, ParamArray args() As Object) As Object
        ' Only non-public instance methods are found, so the name must match a private or friend
        ' member exactly. The args are passed through reflection unchanged.
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, args)
    End Function

    Private Shared Sub Click(o As Object, handler As String)
        ' Event handlers get Nothing as the sender and EventArgs.Empty, as if the event had no
        ' source control.
        Invoke(o, handler, Nothing, EventArgs.Empty)
    End Sub

    Private Shared Sub Pump(done As Func(Of Boolean))
        ' Runs the message loop every 20 ms until done returns True or 20 seconds pass. On timeout
        ' it just returns, and the caller's assertions report the failure. DoEvents lets form
        ' timers tick and queued UI updates run while the test waits.
        Dim limit = DateTime.Now.AddSeconds(20)
        While Not done() AndAlso DateTime.Now < limit
            Application.DoEvents() : Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Acts on the modal dialog of type T once its loop runs (the handler that shows it is called next).
    Private Shared Sub OnDialog(Of T As Form)(act As Action(Of T))
        ' ShowDialog blocks its caller, so this must be set up before the click that opens the
        ' dialog. The dialog's modal loop still dispatches this timer's ticks, which look for a
        ' visible form of type T every 100 ms.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each o As Form In Application.OpenForms
                                    ' The timer stops before act runs, so the action runs once,
                                    ' even if act closes the dialog and pumps messages.
                                    If TypeOf o Is T AndAlso o.Visible Then tm.Stop() : act(CType(o, T)) : Exit For
                                Next
                            End Sub
        tm.Start()
    End Sub

    ' A RADIUS peer on 127.0.0.1 answering one request with the given code and a good or a zeroed authenticator.
    Private Shared Function Peer(code As Byte, good As Boolean, ByRef port As Integer) As Task(Of Byte())
        ' Binding to port 0 lets the OS pick a free port. The port is returned through the ByRef
        ' argument before the task starts, so the caller can point the form at it first.
        Dim u As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        port = CType(u.Client.LocalEndPoint, IPEndPoint).Port
        Return Task.Run(Function()
                            Dim from As New IPEndPoint(IPAddress.Any, 0)
                            Dim req = u.Receive(from)
                            Dim rep(19) As Byte
                            ' The reply echoes the request identifier and sets length 20 (bytes
                            ' 2-3 hold 0 and 20): a bare header with no attributes.
                            rep(0) = code : rep(1) = req(1) : rep(3) = 20
                            ' The request authenticator goes into bytes 4-19. MD5 then runs over
                            ' code, identifier, length, that authenticator and the secret, which
                            ' is the RADIUS response authenticator.
                            Array.Copy(req, 4, rep, 4, 16)
                            Dim h = System.Security.Cryptography.MD5.Create().ComputeHash(rep.Concat(Text.Encoding.ASCII.GetBytes(Secret)).ToArray())
                            ' The hash, or 16 zero bytes when good is False, then takes the place
                            ' of bytes 4-19.
                            Array.Copy(If(good, h, New Byte(15) {}), 0, rep, 4, 16)
                            ' The peer handles one exchange only: it closes after replying, and
                            ' the task yields the raw request for Attr to inspect.
                            u.Send(rep, 20, from) : u.Close()
                            Return req
                        End Function)
    End Function

    ' Integer value of attribute type in a RADIUS packet.
    Private Shared Function Attr(p As Byte(), type As Byte) As Integer
        ' Attributes start after the 20-byte header. Each one is type, length, value, so adding
        ' its length byte steps to the next one. The wanted type must be present.
        Dim i = 20
        While p(i) <> type
            i += p(i + 1)
        End While
        ' The four value bytes are read big-endian. For example, the bytes 46, 6, 0, 0, 0, 123
        ' give 123 for type 46.
        Return CInt(p(i + 2)) << 24 Or CInt(p(i + 3)) << 16 Or CInt(p(i + 4)) << 8 Or p(i + 5)
    End Function

    ' An SMTP peer on 127.0.0.1:25 (System.Web.Mail's port) taking one message; gives its data.
    Private Shared Function SmtpPeer() As Task(Of String)
        Dim l As New TcpListener(IPAddress.Loopback, 25)
        ' The listener starts before the task is returned, so it is already accepting when the
        ' form first tries to send mail.
        l.Start()
        Return Task.Run(Function()
                            Using c = l.AcceptTcpClient(), r As New IO.StreamReader(c.GetStream()), w As New IO.StreamWriter(c.GetStream())
                                ' Every command line gets 250 except DATA, which gets 354 and
                                ' switches to collecting lines until a lone ".". QUIT ends the
                                ' session, and only the collected data lines are returned.
                                w.AutoFlush = True : w.NewLine = vbCrLf : w.WriteLine("220 test")
                                Dim data As New Text.StringBuilder, inData = False, line = r.ReadLine()
                                While line IsNot Nothing AndAlso Not line.StartsWith("QUIT")
                                    If inData AndAlso line = "." Then inData = False : w.WriteLine("250 ok") : line = r.ReadLine() : Continue While
                                    If inData Then data.AppendLine(line) Else w.WriteLine(If(line.StartsWith("DATA"), "354 go", "250 ok"))
                                    inData = inData OrElse line.StartsWith("DATA")
                                    line = r.ReadLine()
                                End While
                                ' The listener stops after one session, so a second connection
                                ' attempt is refused.
                                w.WriteLine("221 bye") : l.Stop()
                                Return data.ToString()
                            End Using
                        End Function)
    End Function

    <Fact> Sub StartWithoutConfigFillsFirstLocalAddress()
        ' Without the config file the form falls back to defaults: the server box holds one of
        ' this host's addresses and the auth port is 1812.
        IO.File.Delete(ConfigFile)
        Dim f As New frmMain()
        f.Show()
        Assert.True(f.Visible)
        Assert.Contains(IPAddress.Parse(f.txtServer.Text), Dns.GetHostAddresses(Dns.GetHostName()))
        Assert.Equal("1812", f.txtAuthPort.Text)
    End Sub

    <Fact> Sub AccessRequestAccepted()
        Dim f = NewForm()
        ' The request goes to the live server, so the counters show one request, one accept and no
        ' reject.
        Click(f, "btnSendAuth_Click")
        Assert.Equal({"1", "1", "0"}, {f.lblAuthRequests.Text, f.lblAuthAccept.Text, f.lblAuthReject.Text})
    End Sub

    <Fact> Sub WrongPasswordIsRejected()
        Dim f = NewForm()
        f.txtPassword.Text = "wrong"
        Click(f, "btnSendAuth_Click")
        Assert.Equal({"1", "0", "1"}, {f.lblAuthRequests.Text, f.lblAuthAccept.Text, f.lblAuthReject.Text})
    End Sub

    <Fact> Sub AccountingStartAcked()
        Dim f = NewForm()
        Click(f, "btnAccStart_Click")
        ' Each accounting button counts only its own kind, and the server's acknowledgement raises
        ' lblAccACK.
        Assert.Equal({"1", "0", "1"}, {f.lblAccStart.Text, f.lblAccStop.Text, f.lblAccACK.Text})
    End Sub

    <Fact> Sub AccountingStopAcked()
        Dim f = NewForm()
        Click(f, "btnAccStop_Click")
        Assert.Equal({"0", "1", "1"}, {f.lblAccStart.Text, f.lblAccStop.Text, f.lblAccACK.Text})
    End Sub

    <Fact> Sub AccountingValuesOkStoresAndStopCarriesThem()
        Dim f = NewForm()
        ' The handler is registered before the click because the values dialog is modal. OK copies
        ' the three boxes into the shared Settings.
        OnDialog(Of frmValues)(Sub(v)
                                   v.txtSessionTime.Text = "123" : v.txtUpload.Text = "456" : v.txtDownload.Text = "789"
                                   Click(v, "btnOK_Click")
                               End Sub)
        Click(f, "btnValues_Click")
        Assert.Equal({123, 456, 789}, {Settings.SessionTime, Settings.Upload, Settings.Download})
        Dim port As Integer
        ' Code 5 answers as an Accounting-Response with a valid authenticator, so the stop counts
        ' as acknowledged. req.Result waits until the peer has the request.
        Dim req = Peer(5, True, port)
        f.txtAccPort.Text = port.ToString()
        Click(f, "btnAccStop_Click")
        ' Attribute types 46, 42 and 43 carry the session time, upload and download values entered
        ' in the dialog.
        Assert.Equal({123, 456, 789}, {Attr(req.Result, 46), Attr(req.Result, 42), Attr(req.Result, 43)})
        Assert.Equal("1", f.lblAccACK.Text)
    End Sub

    <Fact> Sub AccountingValuesCancelDiscards()
        Dim f = NewForm()
        ' Settings is shared across tests, so the check compares with the value read beforehand
        ' rather than with a constant.
        Dim before = Settings.SessionTime
        OnDialog(Of frmValues)(Sub(v)
                                   v.txtSessionTime.Text = (before + 1).ToString()
                                   Click(v, "btnCancel_Click")
                               End Sub)
        Click(f, "btnValues_Click")
        Assert.Equal(before, Settings.SessionTime)
    End Sub

    <Fact> Sub TimerModeSendsCheckedKindsUntilStopped()
        Dim f = NewForm()
        f.chkAuth.Checked = True : f.Speed.Value = 0.2D
        Click(f, "btnStart_Click")
        ' One button toggles the run: it reads Stop while a test runs and Start again after the
        ' second click.
        Assert.Equal("Stop", f.btnStart.Text)
        Pump(Function() CInt(f.lblAuthAccept.Text) >= 2)
        Click(f, "btnStart_Click")
        Assert.Equal("Start", f.btnStart.Text)
        Assert.True(CInt(f.lblAuthAccept.Text) >= 2)
        ' Only auth was checked, so no accounting start is sent, and the live server rejects
        ' nothing.
        Assert.Equal({"0", "0"}, {f.lblAccStart.Text, f.lblAuthReject.Text})
    End Sub

    <Fact> Sub NonStopThreadsWithUserSuffixesUntilStopped()
        Dim f = NewForm()
        f.RadioFast.Checked = True : f.Connections.Value = 2 : f.txtTotalUsers.Text = "3" : f.chkAuth.Checked = True
        Click(f, "btnStart_Click")
        ' TesterThreads is read by reflection so the worker threads can be joined; one thread per
        ' connection is expected.
        Dim threads = CType(GetType(frmMain).GetField("TesterThreads", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Collection).Cast(Of Threading.Thread).ToList()
        Assert.Equal(2, threads.Count)
        Pump(Function() CInt(f.lblAuthAccept.Text) >= 4)
        Click(f, "btnStart_Click")
        ' Each worker must end within 15 seconds of the stop click.
        Assert.True(threads.All(Function(t) t.Join(15000)))
        Assert.True(CInt(f.lblAuthAccept.Text) >= 4)
        Assert.Equal("0", f.lblAuthReject.Text) ' loadtest0..2 / loadpass0..2 exist, so the suffix went on both
    End Sub

    <Fact> Sub FailingSendMailsTheBody()
        Dim f = NewForm()
        ' The mail listener starts before the run, so the message sent after a failed request is
        ' caught. Pump then waits until that SMTP session ends.
        Dim mail = SmtpPeer()
        f.txtAuthPort.Text = "0" ' sending to port 0 fails at once
        f.chkAuth.Checked = True : f.chkSendEmail.Checked = True : f.Speed.Value = 0.2D
        f.txtEmailServer.Text = "127.0.0.1" : f.txtEmailFrom.Text = "a@test" : f.txtEmailTo.Text = "b@test" : f.txtEmailBody.Text = "RADIUS is down"
        Click(f, "btnStart_Click")
        Pump(Function() mail.IsCompleted)
        Click(f, "btnStart_Click")
        Assert.Contains("RADIUS is down", mail.Result)
    End Sub

    <Fact> Sub FailingSendWithMailServerDownKeepsTesting()
        Dim f = NewForm()
        f.txtAuthPort.Text = "0" : f.chkAuth.Checked = True : f.chkSendEmail.Checked = True : f.Speed.Value = 0.2D
        f.txtEmailServer.Text = "127.0.0.1" : f.txtEmailFrom.Text = "a@test" : f.txtEmailTo.Text = "b@test" ' nothing listens on port 25
        Click(f, "btnStart_Click")
        ' Requests keep counting past the failed mail send, and the button still reads Stop, so
        ' the mail error did not end the run.
        Pump(Function() CInt(f.lblAuthRequests.Text) >= 4)
        Assert.Equal("Stop", f.btnStart.Text)
        Click(f, "btnStart_Click")
        Assert.True(CInt(f.lblAuthRequests.Text) >= 4)
    End Sub

    <Fact> Sub ResetCountersZeroesLabels()
        Dim f = NewForm()
        Click(f, "btnSendAuth_Click")
        Click(f, "btnClear_Click")
        ' Clearing also zeroes the speed label, not only the request counters.
        For Each l In {f.lblAuthRequests, f.lblAccStart, f.lblAccStop, f.lblAuthAccept, f.lblAuthReject, f.lblAccACK, f.lblReqSpeed}
            Assert.Equal("0", l.Text)
        Next
    End Sub

    <Fact> Sub AboutOpensAndCloses()
        Dim f = NewForm()
        Dim shown = ""
        OnDialog(Of frmAbout)(Sub(a)
                                  shown = a.lblTitle.Text & " " & a.lblVersion.Text
                                  Click(a, "btnOK_Click")
                              End Sub)
        Click(f, "btnAbout_Click")
        ' Title and version come from the assembly info, so this expected string changes whenever
        ' either one does.
        Assert.Equal("RADIUSLoadTest Version 1.0.0.0", shown)
    End Sub

    <Fact> Sub SettingsSavedAndShownAtNextStart()
        Dim f = NewForm()
        f.txtEmailServer.Text = "127.0.0.1" : f.txtEmailFrom.Text = "a@test" : f.txtEmailTo.Text = "b@test" : f.txtEmailBody.Text = "body"
        Invoke(f, "SaveSettings")
        Dim x As New Xml.XmlDocument()
        x.Load(ConfigFile)
        ' One child element per saved field: the ten values asserted below.
        Assert.Equal(10, x.DocumentElement.ChildNodes.Count)
        Dim g As New frmMain()
        g.Show()
        Assert.Equal({"127.0.0.1", Secret, "loadtest", "loadpass", "1812", "1813", "127.0.0.1", "a@test", "b@test", "body"},
                     {g.txtServer.Text, g.txtSecret.Text, g.txtUser.Text, g.txtPassword.Text, g.txtAuthPort.Text, g.txtAccPort.Text,
                      g.txtEmailServer.Text, g.txtEmailFrom.Text, g.txtEmailTo.Text, g.txtEmailBody.Text})
        ' The file is deleted so later forms do not load these saved values.
        IO.File.Delete(ConfigFile)
    End Sub

    ' The packet-kind check (a message box) applies to starting only: a running test stops with none checked.
    <Fact> Sub StopNeedsNoPacketKind()
        Dim f = NewForm()
        f.chkAuth.Checked = True
        Click(f, "btnStart_Click")
        f.chkAuth.Checked = False
        Click(f, "btnStart_Click")
        Assert.Equal("Start", f.btnStart.Text)
        ' Stopping leaves the settings group enabled again.
        Assert.True(f.grpSettings.Enabled)
    End Sub

    <Fact> Sub ModeRadiosSwitchGroups()
        Dim f = NewForm()
        f.RadioFast.Checked = True
        ' Fast mode enables the connection count and disables the timer group; auto mode reverses
        ' both.
        Assert.Equal({False, True, True}, {f.grpTimer.Enabled, f.Connections.Enabled, f.lblConnections.Enabled})
        f.RadioAuto.Checked = True
        Assert.Equal({True, False, False}, {f.grpTimer.Enabled, f.Connections.Enabled, f.lblConnections.Enabled})
    End Sub

    <Fact> Sub ReplyWithBadAuthenticatorIsNotCounted()
        Dim f = NewForm()
        Dim port As Integer
        ' Code 2 with a zeroed authenticator means the reply arrives but fails verification, so
        ' the request is counted and the accept is not.
        Dim req = Peer(2, False, port)
        f.txtAuthPort.Text = port.ToString()
        Click(f, "btnSendAuth_Click")
        ' Waiting on the peer confirms the request really went out before the counters are read.
        Assert.True(req.Wait(5000))
        Assert.Equal({"1", "0"}, {f.lblAuthRequests.Text, f.lblAuthAccept.Text})
    End Sub

    <Fact> Sub NoServerGivesCannotReceiveData()
        ' A bound socket that never answers. Using keeps it open for the whole send, so the port
        ' stays taken and silent.
        Using silent As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim sim As New RADIUS_Simulator("127.0.0.1", CType(silent.Client.LocalEndPoint, IPEndPoint).Port, 1813, "loadtest", "loadpass", Secret)
            Assert.Equal("Cannot receive data.", Assert.Throws(Of Exception)(Sub() sim.SendAuthRequest()).Message)
        End Using
    End Sub

    <Fact> Sub ClosedPortGivesCannotReceiveData()
        ' Binding and then closing frees a port that nothing listens on, so the send draws an ICMP
        ' port unreachable rather than silence.
        Dim closed As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        Dim port = CType(closed.Client.LocalEndPoint, IPEndPoint).Port
        closed.Close()
        Dim sim As New RADIUS_Simulator("127.0.0.1", port, 1813, "loadtest", "loadpass", Secret)
        ' Linux reports the ICMP port unreachable to the pending receive only on a connected socket.
        CType(GetType(RADIUS_Simulator).GetField("MySocket", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(sim), Socket).Connect(IPAddress.Loopback, port)
        Assert.Equal("Cannot receive data.", Assert.Throws(Of Exception)(Sub() sim.SendAuthRequest()).Message)
    End Sub

    <Fact> Sub CountersResetOnRead()
        Dim sim As New RADIUS_Simulator("127.0.0.1", 1812, 1813, "loadtest", "loadpass", Secret)
        sim.SendAuthRequest()
        ' Reading a counter resets it: the first read gives 1, the second gives 0.
        Assert.Equal({1L, 1L}, {sim.AuthRequestsCounter, sim.AuthAcceptCounter})
        Assert.Equal({0L, 0L}, {sim.AuthRequestsCounter, sim.AuthAcceptCounter})
    End Sub
End Class
