''' <summary>
''' Runs the window against an in-process OSCAR server that knows three accounts, with each test
''' running on the thread that Chat.Run gives it. GoOnline fills the window's login fields and
''' clicks the online button. Peer signs another account on through its own OscConnection and
''' records every message that account receives in Received as "to&lt;from: text". Ping keeps
''' sending to the window until the window shows the message, which is the only proof the tests use
''' that both ends are online. The constructor starts the server and points ICQ_SERVER at the
''' loopback address before any test runs, and Dispose stops the server.
''' </summary>
Public Class IcqTests
    Implements IDisposable
    Private Const ChatUin As String = "100001"
    Private ReadOnly Received As New List(Of String)
    ''' <summary>
    ''' Accounts are given as "uin:password", and each password is "pw" followed by the UIN, which
    ''' Peer and OnlineWindow rely on. The window and every peer take the port from server.Port
    ''' rather than from a fixed number.
    ''' </summary>
    Private ReadOnly server As New IcqServer.OscarServer(0, ChatUin & ":pw" & ChatUin, "200002:pw200002", "300003:pw300003")

    Public Sub New()
        server.Start()
        Environment.SetEnvironmentVariable("ICQ_SERVER", "127.0.0.1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    Private Sub GoOnline(ByVal form As ChatClient.ChatClientForm, ByVal uin As String, ByVal password As String)
        ' The port goes straight into the window's client, so it has to be set before butt_online
        ' is clicked.
        form.IcqClient.Port = server.Port
        form.text_UIN.Text = uin
        form.PasswordTextBox.Text = password
        form.butt_online.PerformClick()
    End Sub

    ''' <summary>The window online as the chat's UIN, and each other client online and heard by it</summary>
    Private Function OnlineWindow(ByVal ParamArray peerUins() As String) As ChatClient.ChatClientForm
        ' A fresh folder on each call means the window starts with a newly made database.
        OnlineWindow = Chat.Start(Chat.NewFolder())
        GoOnline(OnlineWindow, ChatUin, "pw" & ChatUin)
        For Each uin As String In peerUins
            ' Each peer is pinged once so the caller knows it is online and heard before the test
            ' continues. The peers are not returned, so their messages can only be seen through
            ' Received.
            Ping(OnlineWindow, Peer(uin))
        Next
    End Function

    Private Function Peer(ByVal uin As String) As IcqClient.OscConnection
        Dim client As New IcqClient.OscConnection With {.Server = "127.0.0.1", .Port = server.Port, .Uin = uin, .Password = "pw" & uin}
        ' The handler reads client.Uin when a message arrives, which gives entries such as
        ' "200002<100001: text". QueuedMessagesReachTheUsers strips that prefix by its length.
        AddHandler client.ContactMessageReceived, Sub(from, text) Received.Add(client.Uin & "<" & from & ": " & text)
        client.SignOn(IcqClient.OscConnection.UserStatus.Online)
        Return client
    End Function

    ''' <summary>Sends until the window has the message: both ends are then online.</summary>
    Private Sub Ping(ByVal form As ChatClient.ChatClientForm, ByVal client As IcqClient.OscConnection)
        ' There are up to 20 sends, each followed by a one-second wait, so a peer has about 20
        ' seconds before the test fails. Early sends may be lost while the window is still signing
        ' on, which is why the send is repeated.
        For i As Integer = 1 To 20
            client.SendMessage(ChatUin, "пинг")
            If Chat.WaitFor(Function() form.text_chat.Text.Contains(client.Uin & ": пинг"), 1) Then Return
        Next
        Assert.Fail("the window never got online")
    End Sub

    <Fact> Sub WindowSignsOnAndOff()
        Chat.Run(
            Sub()
                Dim form = OnlineWindow()
                Assert.False(form.butt_online.Enabled)
                Assert.True(form.butt_offline.Enabled)
                Dim other = Peer("200002")
                Ping(form, other)
                Dim left As String = ""
                ' The handler is added after the ping, so it only sees the status change that the
                ' offline button causes, and left becomes the chat UIN once the window goes
                ' offline.
                AddHandler other.StatusChanged, Sub(uin, status) If status = IcqClient.OscConnection.UserStatus.Offline Then left = uin
                form.butt_offline.PerformClick()
                ' The button states are checked right after the click without waiting, while the
                ' peer's offline notice is waited for.
                Assert.True(form.butt_online.Enabled)
                Assert.False(form.butt_offline.Enabled)
                Assert.True(Chat.WaitFor(Function() left = ChatUin))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub RefusedLoginIsTraced()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                ' A wrong password, and then an unknown UIN, each have to show the server's
                ' refusal in the chat text. Offline is clicked between the two attempts so the
                ' window is reset before the second one.
                GoOnline(form, ChatUin, "wrong")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("Incorrect password")))
                form.butt_offline.PerformClick()
                GoOnline(form, "999999", "pw" & ChatUin)
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("Invalid account")))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub MessagesArriveCleanedOnBothChannels()
        Chat.Run(
            Sub()
                Dim form = OnlineWindow()
                Dim other = Peer("200002")
                Ping(form, other)
                ' The expected chat line has the tags removed, "&amp;" turned into "&" and "<br>"
                ' turned into a CRLF.
                other.SendMessage(ChatUin, "<html><b>Привет</b>, мир &amp; всем<br>до встречи</html>")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("200002: Привет, мир & всем" & vbCrLf & "до встречи")))
                SendOnChannel2(other, ChatUin, "Второй канал")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("200002: Второй канал")))
                form.Close()
            End Sub)
    End Sub

    ''' <summary>A rendezvous message (channel 2) as another client sends it</summary>
    Private Sub SendOnChannel2(ByVal client As IcqClient.OscConnection, ByVal toUin As String, ByVal text As String)
        Dim body() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
        ' The array bound is the last index, so the message holds 53 plus the body length bytes,
        ' and the text starts at offset 53. Bytes 50 and 51 hold the text length plus one, high
        ' byte first: the 23 UTF-8 bytes of "Второй канал" give 0 and 24.
        Dim message(52 + body.Length) As Byte
        message(45) = 1
        message(50) = CByte((body.Length + 1) \ 256)
        message(51) = CByte((body.Length + 1) Mod 256)
        body.CopyTo(message, 53)
        Dim tlv As New IcqClient.OscConnection.Tlv
        tlv.SetBytesValue(&H2711, message)
        ' The rendezvous block is ten zero bytes, then a fixed 16-byte value, then the message as
        ' TLV &H2711, and the whole block is wrapped again as TLV 5. AddRange copies the first
        ' GetDATA result into the list before tlv is reused for the outer TLV.
        Dim rendezvous As New List(Of Byte)(New Byte(9) {})
        rendezvous.AddRange(New Byte() {9, 70, 19, 73, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0})
        rendezvous.AddRange(tlv.GetDATA)
        tlv.SetBytesValue(5, rendezvous.ToArray)
        ' The SNAC data is eight zero bytes, then 0 and 2, then the UIN's length and its ASCII
        ' digits, then TLV 5.
        Dim data As New List(Of Byte)(New Byte(7) {})
        data.AddRange(New Byte() {0, 2, CByte(toUin.Length)})
        data.AddRange(System.Text.Encoding.ASCII.GetBytes(toUin))
        data.AddRange(tlv.GetDATA)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The connection's private SendFLAP_SNAC and writeFlap are reached by reflection. Renaming
        ' either method, or changing its parameter types, breaks this helper only at run time. The
        ' arguments are cast to UShort and UInteger to match those parameters.
        Dim flap = client.GetType.GetMethod("SendFLAP_SNAC", flags).Invoke(client, {CUShort(4), CUShort(6), CUShort(0), CUInt(6), data.ToArray})
        client.GetType.GetMethod("writeFlap", flags).Invoke(client, {flap})
    End Sub

    <Fact> Sub SigningOnElsewhereDisconnectsTheWindow()
        Chat.Run(
            Sub()
                Dim form = OnlineWindow("200002")
                ' Signing the chat's own UIN on from a second connection is expected to push the
                ' window offline: the online button becomes enabled again and the chat text shows
                ' the disconnect notice.
                Peer(ChatUin)
                Assert.True(Chat.WaitFor(Function() form.butt_online.Enabled))
                Assert.Contains("Отключение от сервера", form.text_chat.Text)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub QueuedMessagesReachTheUsers()
        Chat.Run(
            Sub()
                Dim form = OnlineWindow("200002", "300003")
                ' With this box checked, eight spaces and the stored "rekl" value are appended to
                ' the queued text.
                form.AddReklCheckBox.Checked = True
                ' The 2501 characters go out as three messages: two of 1250 characters, then "в"
                ' with the appended text. GetQueueFillPercent reads 2 right after queuing and 0
                ' once all three messages have arrived.
                Dim text As String = New String("а"c, 1250) & New String("б"c, 1250) & "в"
                form.SendMessageChunked(text, "200002")
                Assert.Equal(2, form.GetQueueFillPercent())
                Assert.True(Chat.WaitFor(Function() Received.Count = 3))
                Dim parts = Received.Select(Function(r) r.Substring("200002<100001: ".Length)).ToArray
                Assert.Equal({1250, 1250}, parts.Take(2).Select(Function(p) p.Length))
                Assert.Equal(text & "        " & NicknameRegistry.GetStoredValue("rekl"), String.Concat(parts))
                Assert.Equal(0, form.GetQueueFillPercent())

                Received.Clear()
                form.AddReklCheckBox.Checked = False
                ' Two requests are added by hand, and BroadcastMessage sends the text to each of
                ' them. Arrival order is not fixed, so Received is sorted before it is compared.
                form.Requests.Add(New ChatClient.ChatClientForm.ChatRequest("200002", 0))
                form.Requests.Add(New ChatClient.ChatClientForm.ChatRequest("300003", 0))
                form.BroadcastMessage("всем")
                Assert.True(Chat.WaitFor(Function() Received.Count = 2))
                Assert.Equal({"200002<100001: всем", "300003<100001: всем"}, Received.OrderBy(Function(r) r))

                Received.Clear()
                ' Rejecting request 0 sends 200002 the text of TextBox44 with the reason. It tells
                ' 300003 with TextBox43 and TextBox41 around the rejected UIN, and leaves only
                ' 300003 in Requests.
                form.RejectRequest(0, "флуд")
                Assert.True(Chat.WaitFor(Function() Received.Count = 3))
                Assert.Contains("200002<100001: " & form.TextBox44.Text & " флуд", Received)
                Assert.Contains("300003<100001: " & form.TextBox43.Text & "  200002 " & form.TextBox41.Text & " флуд", Received)
                Assert.Equal("300003", form.Requests.Single()._uin)
                form.Close()
            End Sub)
    End Sub
End Class
