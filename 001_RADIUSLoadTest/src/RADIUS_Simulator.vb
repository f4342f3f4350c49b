Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Imports System.Threading


''' <summary>
''' Drives one simulator, sending the selected request kinds in the order auth, start, stop, each
''' waiting for its reply.
''' </summary>
Public Class Tester

    Private m_Rads As RADIUS_Simulator
    Private m_TotalUsers As Integer
    Private m_User As String
    Private m_Password As String
    Private m_Auth As Boolean
    Private m_Start As Boolean
    Private m_Stop As Boolean

    Public Event Stopped As StoppedEventHandler

    Public Sub New(ByVal RadiusSim As RADIUS_Simulator, ByVal TotalUsers As Integer, ByVal User As String, ByVal Password As String, ByVal SendAuth As Boolean, ByVal SendStart As Boolean, ByVal SendStop As Boolean)

        m_Rads = RadiusSim
        m_TotalUsers = TotalUsers
        m_User = User
        m_Password = Password
        m_Auth = SendAuth
        m_Start = SendStart
        m_Stop = SendStop

    End Sub

    ''' <summary>
    ''' Returns only when the thread is interrupted or a send or receive fails, so it blocks its
    ''' caller. After a failure the message box shows before the loop ends.
    ''' </summary>
    Public Sub StartTesting()

        Dim UID As String
        Dim r As New Random

        Do While True

            ' Zero keeps whatever credentials the simulator already has. Otherwise user and
            ' password get the same random suffix from 0 to m_TotalUsers-1, e.g. 100 users can
            ' turn "test" and "pw" into "test37" and "pw37".
            If Not m_TotalUsers = 0 Then

                UID = r.Next(m_TotalUsers).ToString

                m_Rads.UserID = m_User & UID
                m_Rads.Password = m_Password & UID

            End If

            Try

                If m_Auth Then
                    m_Rads.SendAuthRequest()
                End If

                If m_Start Then
                    m_Rads.SendAccStart()
                End If

                If m_Stop Then
                    m_Rads.SendAccStop()
                End If


            Catch e As Threading.ThreadInterruptedException
                ' An interrupt during the reply wait arrives here and ends testing without a
                ' message.
                Exit Do
            Catch ex As Exception
                MsgBox("Unable to communicate with RADIUS Server. " & ex.Message)
                Exit Do
            End Try

        Loop
        RaiseEvent Stopped()

    End Sub

    Public Delegate Sub StoppedEventHandler()

End Class


Public Class Settings
    Public Shared Download As Integer = 10000
    Public Shared Upload As Integer = 2000
    Public Shared SessionTime As Integer = 60
End Class

Public Class RADIUS_Simulator

    'Variables for ASync socket
    Private allDone As New ManualResetEvent(False)
    ''' <summary>
    ''' One UDP socket per simulator. SendTo binds it to a local port on first use, and replies are
    ''' read from the same socket. Requests go out one at a time, each waiting for its reply.
    ''' </summary>
    Private MySocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
    Private Packet(StateObject.BUFFER_SIZE) As Byte
    Private TotalBytes As Integer

    'Variables for general DATA
    Private PassW() As Byte 'Actuall Pass used for encryption
    Private Secret() As Byte 'Secret Key
    Private RA(15) As Byte 'Request Authentication
    Private ServerEP As IPAddress
    Private PacketID As Integer = 0
    Private SessionIDValue As Integer = 0
    Private NumRequests As Int16 = 0
    Private StartTime As Double = 0

    Private m_ServerIP As String
    Private m_AuthPort As Integer
    Private m_AccPort As Integer
    Private m_ServerSecret As String
    Private m_UserName As String
    Private m_Password As String

    Private m_AuthRequestsCounter As Long
    Private m_AccStartCounter As Long
    Private m_AccStopCounter As Long
    Private m_AuthAcceptCounter As Long
    Private m_AuthRejectCounter As Long
    Private m_AccACKCounter As Long

    ''' <summary>
    ''' Each array is one attribute: a type byte, then a length byte counting the two header bytes,
    ''' then the value. The 2-byte arrays get their value appended later.
    ''' </summary>
    Private UserIDAttrib() As Byte = {1, 2}
    Private NasIP() As Byte = {4, 6}
    Private NasPort() As Byte = {5, 6, 0, 0, 0, 7}
    Private NasPortType() As Byte = {61, 6, 0, 0, 0, 0}
    Private ServiceType() As Byte = {6, 6, 0, 0, 0, 2}
    Private FramedProtocol() As Byte = {7, 6, 0, 0, 0, 1}
    Private InputOctets() As Byte = {42, 6}
    Private OutputOctets() As Byte = {43, 6}
    Private Authentic() As Byte = {45, 6, 0, 0, 0, 1}
    Private SessionTime() As Byte = {46, 6}
    Private TerminateCause() As Byte = {49, 6, 0, 0, 0, 1}

    Public Property ServerIP() As String
        Get
            Return m_ServerIP
        End Get
        Set(ByVal Value As String)
            m_ServerIP = Value
            ' Only literal IP addresses are accepted; host names are not resolved.
            ServerEP = IPAddress.Parse(m_ServerIP)
            ' Map Ip Address to endpoint
        End Set
    End Property

    Public Property AuthPort() As Integer
        Get
            Return m_AuthPort
        End Get
        Set(ByVal Value As Integer)
            m_AuthPort = Value
        End Set
    End Property

    Public Property AccPort() As Integer
        Get
            Return m_AccPort
        End Get
        Set(ByVal Value As Integer)
            m_AccPort = Value
        End Set
    End Property

    Public Property ServerSecret() As String
        Get
            Return m_ServerSecret
        End Get
        Set(ByVal Value As String)
            m_ServerSecret = Value
            ' ASCII encoding turns characters outside ASCII into '?' bytes. UserID and Password
            ' use the same encoding.
            Secret = Encoding.ASCII.GetBytes(m_ServerSecret)
            ' Convert server secret key to byte array
        End Set
    End Property

    Public Property UserID() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
            ' Cuts the array back to its 2-byte header so a new name replaces the old one instead
            ' of being appended. The length byte is then header plus name bytes, e.g. "test37"
            ' gives 8. Above 253 name bytes, the Byte assignment overflows.
            ReDim Preserve UserIDAttrib(1)
            ' Preserve and fix UserName Attrib Array size
            UserIDAttrib = MergeArrays(UserIDAttrib, Encoding.ASCII.GetBytes(m_UserName))
            ' Merge UserName Attrib and a converted Byte Array of UserName
            UserIDAttrib(1) = UserIDAttrib.Length
            ' Fix Attrib length
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
            PassW = Encoding.ASCII.GetBytes(m_Password) 'Actual password for encryption
        End Set
    End Property


    ''' <summary>
    ''' Each counter getter returns the count since the previous read and resets it to zero, so
    ''' every read consumes the value.
    ''' </summary>
    Public ReadOnly Property AuthRequestsCounter() As Long
        Get
            AuthRequestsCounter = m_AuthRequestsCounter
            m_AuthRequestsCounter = 0
        End Get
    End Property

    Public ReadOnly Property AccStartCounter() As Long
        Get
            AccStartCounter = m_AccStartCounter
            m_AccStartCounter = 0
        End Get
    End Property

    Public ReadOnly Property AccStopCounter() As Long
        Get
            AccStopCounter = m_AccStopCounter
            m_AccStopCounter = 0
        End Get
    End Property

    Public ReadOnly Property AuthAcceptCounter() As Long
        Get
            AuthAcceptCounter = m_AuthAcceptCounter
            m_AuthAcceptCounter = 0
        End Get
    End Property

    Public ReadOnly Property AuthRejectCounter() As Long
        Get
            AuthRejectCounter = m_AuthRejectCounter
            m_AuthRejectCounter = 0
        End Get
    End Property

    Public ReadOnly Property AccACKCounter() As Long
        Get
            AccACKCounter = m_AccACKCounter
            m_AccACKCounter = 0
        End Get
    End Property


    ''' <summary>
    ''' Sets nothing. The properties must be assigned before any Send call, and NasIP and the octet
    ''' and time attributes keep only their headers.
    ''' </summary>
    Public Sub New()

    End Sub


    Public Sub New(ByVal ServerAddress As String, ByVal AuthPortNum As Integer, _
                                  ByVal AccPortNum As Integer, ByVal UID As String, _
                                  ByVal PWD As String, ByVal Secret As String)

        Dim LocalHost As IPHostEntry

        ServerIP = ServerAddress
        AuthPort = AuthPortNum
        AccPort = AccPortNum
        UserID = UID
        Password = PWD
        ServerSecret = Secret

        LocalHost = Dns.GetHostByName(Dns.GetHostName)

        ReDim Preserve NasIP(1)
        ' Keeps only the type and length header, then appends the first local host address. The
        ' fixed length byte 6 fits a 4-byte IPv4 address.
        NasIP = MergeArrays(NasIP, LocalHost.AddressList(0).GetAddressBytes)

        ' Settings are read only here, so later changes affect only simulators created afterwards.
        ' Each value becomes 4 big-endian bytes, e.g. 2000 gives 00 00 07 D0, which makes these
        ' attributes 6 bytes.
        InputOctets = MergeArrays(InputOctets, Int2Byte(Settings.Upload))
        OutputOctets = MergeArrays(OutputOctets, Int2Byte(Settings.Download))
        SessionTime = MergeArrays(SessionTime, Int2Byte(Settings.SessionTime))

    End Sub


    Public Sub SendAuthRequest()

        Dim PasswordAttrib As Byte()
        Dim out As Byte()
        Dim out2 As Byte()
        Dim Len As Byte()
        Dim CodeAndID As Byte()

        Dim EPass() As Byte 'Encrypted password

        If Me.NumRequests = 0 Then Me.StartTime = DateAndTime.Timer
        ' If we are starting then set StartTime
        Dim r As New System.Security.Cryptography.RNGCryptoServiceProvider
        ' Create a random number generator
        r.GetBytes(Me.RA)
        ' Create the random RA

        EPass = EncryptPass(Me.PassW, Me.Secret, Me.RA)
        ' Encrypt pass

        PasswordAttrib = {2, EPass.Length + 2} 'Adds the proper prefix to the encrypted password
        ' The attribute's length byte counts the two header bytes, e.g. 16 encrypted bytes give 18.
        PasswordAttrib = MergeArrays(PasswordAttrib, EPass)

        CodeAndID = {0, 0}
        ' RA is random for each request and stays in Me.RA, because EncryptPass has used it and
        ' Communicate needs it to verify the reply.
        out = MergeArrays(Me.RA, Me.UserIDAttrib, PasswordAttrib, Me.NasIP, Me.NasPort, Me.NasPortType, Me.ServiceType, Me.FramedProtocol)
        ' out already begins with the 16-byte RA, so only the 4 header bytes are added.
        ' BitConverter gives little-endian bytes, and the reverse puts them in network order, e.g.
        ' 60 becomes 00 3C.
        Len = BitConverter.GetBytes(CType((out.Length + 4), Int16))
        Array.Reverse(Len)

        CodeAndID(0) = 1
        ' Access Req
        Me.PacketID += 1
        ' Identifiers run 1 to 254, then 0, then 1 again, so 255 is never sent. All three request
        ' kinds share this counter.
        If Me.PacketID > 254 Then Me.PacketID = 0
        CodeAndID(1) = Me.PacketID
        out2 = MergeArrays(CodeAndID, Len, out) 'Adds all variables into proper language for requested particulars

        Me.Communicate(out2, Me.m_AuthPort, False)

    End Sub

    Public Sub SendAccStart()

        Dim MyMD5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim out As Byte()
        Dim out2 As Byte()
        Dim CodeAndID As Byte()
        Dim SessionId As Byte()
        Dim AcctStatus() As Byte
        Dim Len As Byte()

        If Me.NumRequests = 0 Then Me.StartTime = DateAndTime.Timer

        AcctStatus = {40, 6, 0, 0, 0, 1}
        ' Each start takes a new session number, and SendAccStop reuses the current one. A stop
        ' therefore reports the latest start, or "0" if no start was sent.
        Me.SessionIDValue += 1

        ' The session id is the counter as ASCII decimal text, e.g. 12 gives {44, 4, 49, 50}.
        SessionId = {44, Me.SessionIDValue.ToString.Length + 2}
        SessionId = MergeArrays(SessionId, Encoding.ASCII.GetBytes(Me.SessionIDValue.ToString))
        CodeAndID = {0, 0}

        Me.RA = New Byte(15) {}

        MyMD5 = New System.Security.Cryptography.MD5CryptoServiceProvider
        ' Create MD5 object
        out = MergeArrays(Me.UserIDAttrib, Me.NasIP, Me.NasPort, Me.NasPortType, Me.ServiceType, Me.FramedProtocol, AcctStatus, SessionId, Me.Authentic)
        ' 20 covers code, identifier, two length bytes and the 16-byte authenticator, which is
        ' inserted after hashing.
        Len = BitConverter.GetBytes(CType((out.Length + 20), Int16))
        Array.Reverse(Len)
        CodeAndID(0) = 4
        ' Acct Start
        Me.PacketID += 1
        If Me.PacketID > 254 Then Me.PacketID = 0
        CodeAndID(1) = Me.PacketID
        ' Accounting authenticator: MD5 of code, identifier, length, sixteen zero bytes,
        ' attributes and secret. It replaces RA so Communicate checks the reply against it, so RA
        ' must not change between here and that check.
        Me.RA = MyMD5.ComputeHash(MergeArrays(CodeAndID, Len, Me.RA, out, Me.Secret))
        out2 = MergeArrays(CodeAndID, Len, Me.RA, out)
        ' True marks a start, because starts and stops share code 4 and Communicate counts them
        ' separately.
        Me.Communicate(out2, Me.m_AccPort, True)

    End Sub

    Public Sub SendAccStop()
        If Me.NumRequests = 0 Then Me.StartTime = DateAndTime.Timer
        Dim MyMD5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim out As Byte()
        Dim out2 As Byte()
        Dim CodeAndID As Byte()
        Dim SessionId As Byte()
        Dim EndStatus() As Byte
        Dim Len As Byte()

        EndStatus = {40, 6, 0, 0, 0, 2}
        SessionId = {44, Me.SessionIDValue.ToString.Length + 2}
        SessionId = MergeArrays(SessionId, Encoding.ASCII.GetBytes(Me.SessionIDValue.ToString))
        CodeAndID = {0, 0}

        Me.RA = New Byte(15) {}
        ' Reset the RA

        MyMD5 = New System.Security.Cryptography.MD5CryptoServiceProvider
        ' Create MD5 object
        out = MergeArrays(Me.UserIDAttrib, Me.NasIP, Me.NasPort, Me.NasPortType, Me.ServiceType, _
                          Me.FramedProtocol, EndStatus, Me.InputOctets, Me.OutputOctets, _
                          SessionId, Me.Authentic, Me.SessionTime, Me.TerminateCause)
        Len = BitConverter.GetBytes(CType((out.Length + 20), Int16))
        Array.Reverse(Len)
        CodeAndID(0) = 4
        ' 4-> Acct Request

        Me.PacketID += 1
        If Me.PacketID > 254 Then Me.PacketID = 0
        CodeAndID(1) = Me.PacketID
        Me.RA = MyMD5.ComputeHash(MergeArrays(CodeAndID, Len, Me.RA, out, Me.Secret))
        out2 = MergeArrays(CodeAndID, Len, Me.RA, out)
        Me.Communicate(out2, Me.m_AccPort, False)
    End Sub


    Private Sub Communicate(ByVal OutData() As Byte, ByVal PortNumber As Integer, ByVal AccStart As Boolean)

        ' Outgoing requests are counted before sending, so a request that fails or times out still
        ' counts.
        Select Case OutData(0)
            'Counters for types of packets going out
            Case 1
                m_AuthRequestsCounter += 1
            Case 4
                If AccStart Then
                    m_AccStartCounter += 1
                Else
                    m_AccStopCounter += 1
                End If
        End Select


        Dim MyMD5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim PacketType As Integer
        Dim PacketID As Integer
        Dim TotalLength As Integer
        Dim ServerRA() As Byte
        Dim temp() As Byte

        Dim EndPoint As New IPEndPoint(ServerEP, PortNumber)
        ' Map serverip and authport to an EndPoint
        Try
            Me.MySocket.SendTo(OutData, EndPoint)
        Catch ex As SocketException
            Throw New Exception("Cannot send data.", ex)
        End Try

        ReDim Me.Packet(-1)
        ' Clear the packet before receiving.
        Dim FromEndPoint As EndPoint = New IPEndPoint(IPAddress.Any, PortNumber)
        Dim state As StateObject
        ' Create State Object

        ' Start receiving data
        Try
            ' The callback sets Packet and TotalBytes before signalling, and Communicate reads
            ' them only after the wait. A wait over 10 seconds, or a receive error, which the
            ' callback signals with Packet left empty, throws and is wrapped as "Cannot receive
            ' data."
            Me.allDone.Reset()
            ' Reset the ManualResetEvent
            state = New StateObject
            state.workSocket = Me.MySocket
            ' Create State Object
            Me.MySocket.BeginReceiveFrom(state.buffer, 0, StateObject.BUFFER_SIZE, SocketFlags.None, FromEndPoint, New AsyncCallback(AddressOf Me.ReceiveFrom_Callback), state)
            ' Set up asynchronous receive
            If allDone.WaitOne(10000, False) = False Then Throw New Exception("Timeout")
            ' Pauses untill a receive is completed. Timeout is set to 10000 ms.
            If Me.Packet.Length = 0 Then Throw New Exception("No packet")
        Catch ex As ThreadInterruptedException
            ' Rethrown unwrapped so Tester's interrupt handler ends its loop without a message
            ' box.
            Throw ex
        Catch ex As Exception
            Throw New Exception("Cannot receive data.", ex)
        End Try

        ServerRA = New Byte(15) {}
        ' Initialize to required length
        PacketType = Me.Packet(0)
        PacketID = Me.Packet(1)
        TotalLength = Me.Packet(2) * 256 + Me.Packet(3)
        ' Length is in network byte order
        Array.Copy(Me.Packet, 4, ServerRA, 0, 16)

        ' A reply whose byte count differs from its header length is dropped uncounted, so accept,
        ' reject and ACK totals can fall below the request totals.
        If Not (Me.TotalBytes = TotalLength) Then
            Trace.Write("Invalid packet size.")
            Exit Sub
        End If

        'Use the received packet
        temp = Me.Packet

        ' Put the request authenticator into the received packet.

        Array.Copy(Me.RA, 0, temp, 4, 16)
        MyMD5 = New System.Security.Cryptography.MD5CryptoServiceProvider

        ' Verify Server Response Authenticator
        If Me.AreEqual(MyMD5.ComputeHash(Me.MergeArrays(temp, Me.Secret)), ServerRA) = False Then
            Exit Sub
        End If

        Select Case PacketType
            'Counters for types of packets coming back, for usage in statistics screen.
            Case 2
                m_AuthAcceptCounter += 1
            Case 3
                m_AuthRejectCounter += 1
            Case 5
                m_AccACKCounter += 1
        End Select


    End Sub

    Private Sub ReceiveFrom_Callback(ByVal ar As IAsyncResult)

        Dim state As StateObject = CType(ar.AsyncState, StateObject)
        Dim UdpSocket As Socket = state.workSocket
        Dim FromEndPoint As EndPoint = New IPEndPoint(IPAddress.Any, 0)

        Try
            Me.TotalBytes = UdpSocket.EndReceiveFrom(ar, FromEndPoint)
            ' End Receive
            Me.Packet = state.buffer
            ' Trims the 1025-byte state buffer to the datagram size, so Packet.Length equals
            ' TotalBytes.
            ReDim Preserve Me.Packet(Me.TotalBytes - 1)
            Me.allDone.Set()
            ' Allow communicate sub to complete
        Catch ex As SocketException
            ' Thrown here it would end the process, so the wait is released with Packet empty.
            Me.allDone.Set()
        End Try

    End Sub

    Public Sub Disconnect()
        Me.MySocket.Shutdown(SocketShutdown.Both)
        Me.MySocket.Close()
    End Sub

    ''' <summary>
    ''' Big-endian 4-byte form, reversing BitConverter's little-endian output, e.g. 60 gives 00 00
    ''' 00 3C.
    ''' </summary>
    Private Function Int2Byte(ByVal Value As Integer) As Byte()

        Dim ReturnVal As Byte()

        ReturnVal = BitConverter.GetBytes(Value)
        Array.Reverse(ReturnVal)
        Return ReturnVal

    End Function


    Public Function EncryptPass(ByVal Pass As Byte(), ByVal Secret As Byte(), ByVal RA As Byte()) As Byte()

        Dim MyMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim C() As Byte
        Dim B() As Byte
        Dim I As Integer

        ' Pad To Multiple of 16
        If Pass.Length Mod 16 > 0 OrElse Pass.Length = 0 Then
            ' Zero-pads to a multiple of 16, e.g. 0 or 6 bytes give 16 and 17 give 32. ReDim makes
            ' a new array for the ByVal parameter, so the caller's PassW stays unpadded.
            ReDim Preserve Pass((((Pass.Length \ 16) + 1) * 16) - 1)
        End If

        B = MyMD5.ComputeHash(Me.MergeArrays(Secret, RA))
        ' b1 = pMD5(s+RA)
        For I = 0 To (Pass.Length \ 16) - 1
            ' Each block's key is MD5 of secret plus the previous cipher block, so blocks depend
            ' on those before them. C starts as Nothing, which MergeArrays treats as empty.
            C = MergeArrays(C, ArrayXOR(ArrayPart(Pass, I * 16, 16), B))
            ' c1 = p1 xor b1
            B = MyMD5.ComputeHash(Me.MergeArrays(Secret, ArrayPart(C, I * 16, 16)))
            ' b2 = pMD5(s+c1)
        Next I

        Return C

    End Function


    Public Function ArrayXOR(ByVal a As Byte(), ByVal b As Byte()) As Byte()

        ' The result has a's length, so b must be at least that long.
        Dim C(a.Length - 1) As Byte
        Dim I As Integer

        For I = 0 To a.Length - 1 'Assume a.length = b.length
            C(I) = a(I) Xor b(I)
        Next I

        Return C

    End Function

    Public Shared Function ArrayPart(ByVal ByteArray As Byte(), ByVal StartIndex As Integer, ByVal Length As Integer) As Byte()

        ' Assume: The range defined by StartIndex and Length is valid for the ByteArray.
        Dim ReturnArray(Length - 1) As Byte
        Array.Copy(ByteArray, StartIndex, ReturnArray, 0, Length)
        Return ReturnArray

    End Function

    Private Function AreEqual(ByVal Array1 As Byte(), ByVal Array2 As Byte()) As Boolean

        Dim Length As Integer = Array1.Length
        Dim I As Integer

        If Not (Length = Array2.Length) Then
            Return False
        End If

        Length -= 1
        For I = 0 To Length
            If Array1(I) <> Array2(I) Then Return False
        Next I

        Return True

    End Function

    Private Function MergeArrays(ByVal ParamArray byteArrays As System.Array()) As Byte()

        Dim byteArr As Byte()
        Dim length As Integer
        Dim counter As Integer
        Dim returnArr As Byte()
        Dim I As Int32

        For Each byteArr In byteArrays
            ' Nothing entries add no bytes, and input without any arrays gives a zero-length
            ' result. Lengths are summed first so the result is allocated once.
            If Not (byteArr Is Nothing) Then length += byteArr.Length
        Next byteArr

        ReDim returnArr(length - 1)
        counter = 0
        For Each byteArr In byteArrays
            If Not (byteArr Is Nothing) Then
                For I = 0 To byteArr.Length - 1
                    returnArr(counter + I) = byteArr(I)
                Next I
                counter += byteArr.Length
            End If
        Next byteArr
        Return returnArr

    End Function

    ' State object for receiving data from remote device.
    Private Class StateObject

        ' Client socket.
        Public workSocket As Socket = Nothing
        ' Size of receive buffer.
        Public Const BUFFER_SIZE As Integer = 1024
        ' Receive buffer.
        Public buffer(BUFFER_SIZE) As Byte

    End Class
End Class
