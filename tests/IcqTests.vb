Public Class IcqTests
    Private Const ChatUin As String = "100001"
    Private Received As New List(Of String)

    Private Function NewServer() As IcqServer.OscarServer
        Dim server As New IcqServer.OscarServer(0, ChatUin & ":chatpw", "200002:peerpw", "300003:thirdpw")
        server.Start()
        Environment.SetEnvironmentVariable("ICQ_SERVER", "127.0.0.1")
        Return server
    End Function

    Private Sub GoOnline(ByVal form As ChatClient.ChatClientForm, ByVal server As IcqServer.OscarServer, ByVal uin As String, ByVal password As String)
        form.IcqClient.Port = server.Port
        form.text_UIN.Text = uin
        form.PasswordTextBox.Text = password
        form.butt_online.PerformClick()
    End Sub

    Private Function Peer(ByVal server As IcqServer.OscarServer, ByVal uin As String, ByVal password As String) As IcqClient.OscConnection
        Dim client As New IcqClient.OscConnection With {.Server = "127.0.0.1", .Port = server.Port, .Uin = uin, .Password = password}
        AddHandler client.ContactMessageReceived, Sub(from, text) Received.Add(client.Uin & "<" & from & ": " & text)
        client.SignOn(IcqClient.OscConnection.UserStatus.Online)
        Return client
    End Function

    ''' <summary>Sends until the window has the message: both ends are then online.</summary>
    Private Sub Ping(ByVal form As ChatClient.ChatClientForm, ByVal client As IcqClient.OscConnection)
        For i As Integer = 1 To 20
            client.SendMessage(ChatUin, "пинг")
            If Chat.WaitFor(Function() form.text_chat.Text.Contains(client.Uin & ": пинг"), 1) Then Return
        Next
        Assert.Fail("the window never got online")
    End Sub

    <Fact> Sub WindowSignsOnAndOff()
        Chat.Run(
            Sub()
                Dim server = NewServer()
                Dim form = Chat.Start(Chat.NewFolder())
                GoOnline(form, server, ChatUin, "chatpw")
                Assert.False(form.butt_online.Enabled)
                Assert.True(form.butt_offline.Enabled)
                Dim other = Peer(server, "200002", "peerpw")
                Ping(form, other)
                Dim left As String = ""
                AddHandler other.StatusChanged, Sub(uin, status) left = uin
                form.butt_offline.PerformClick()
                Assert.True(form.butt_online.Enabled)
                Assert.False(form.butt_offline.Enabled)
                Assert.True(Chat.WaitFor(Function() left = ChatUin))
                form.Close()
                server.Stop()
            End Sub)
    End Sub

    <Fact> Sub RefusedLoginIsTraced()
        Chat.Run(
            Sub()
                Dim server = NewServer()
                Dim form = Chat.Start(Chat.NewFolder())
                GoOnline(form, server, ChatUin, "wrong")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("Incorrect password")))
                form.butt_offline.PerformClick()
                GoOnline(form, server, "999999", "chatpw")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("Invalid account")))
                form.Close()
                server.Stop()
            End Sub)
    End Sub

    <Fact> Sub MessagesArriveCleanedOnBothChannels()
        Chat.Run(
            Sub()
                Dim server = NewServer()
                Dim form = Chat.Start(Chat.NewFolder())
                GoOnline(form, server, ChatUin, "chatpw")
                Dim other = Peer(server, "200002", "peerpw")
                Ping(form, other)
                other.SendMessage(ChatUin, "<html><b>Привет</b>, мир &amp; всем<br>до встречи</html>")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("200002: Привет, мир & всем" & vbCrLf & "до встречи")))
                SendOnChannel2(other, ChatUin, "Второй канал")
                Assert.True(Chat.WaitFor(Function() form.text_chat.Text.Contains("200002: Второй канал")))
                form.Close()
                server.Stop()
            End Sub)
    End Sub

    ''' <summary>A rendezvous message (channel 2) as another client sends it</summary>
    Private Sub SendOnChannel2(ByVal client As IcqClient.OscConnection, ByVal toUin As String, ByVal text As String)
        Dim body() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
        Dim message(52 + body.Length) As Byte
        message(45) = 1
        message(50) = CByte((body.Length + 1) \ 256)
        message(51) = CByte((body.Length + 1) Mod 256)
        body.CopyTo(message, 53)
        Dim tlv As New IcqClient.OscConnection.Tlv
        tlv.SetBytesValue(&H2711, message)
        Dim rendezvous As New List(Of Byte)(New Byte(9) {})
        rendezvous.AddRange(New Byte() {9, 70, 19, 73, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0})
        rendezvous.AddRange(tlv.GetDATA)
        tlv.SetBytesValue(5, rendezvous.ToArray)
        Dim data As New List(Of Byte)(New Byte(7) {})
        data.AddRange(New Byte() {0, 2, CByte(toUin.Length)})
        data.AddRange(System.Text.Encoding.ASCII.GetBytes(toUin))
        data.AddRange(tlv.GetDATA)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim flap = client.GetType.GetMethod("SendFLAP_SNAC", flags).Invoke(client, {CUShort(4), CUShort(6), CUShort(0), CUInt(6), data.ToArray})
        client.GetType.GetMethod("writeFlap", flags).Invoke(client, {flap})
    End Sub

    <Fact> Sub SigningOnElsewhereDisconnectsTheWindow()
        Chat.Run(
            Sub()
                Dim server = NewServer()
                Dim form = Chat.Start(Chat.NewFolder())
                GoOnline(form, server, ChatUin, "chatpw")
                Ping(form, Peer(server, "200002", "peerpw"))
                Peer(server, ChatUin, "chatpw")
                Assert.True(Chat.WaitFor(Function() form.butt_online.Enabled))
                Assert.Contains("Отключение от сервера", form.text_chat.Text)
                form.Close()
                server.Stop()
            End Sub)
    End Sub

    <Fact> Sub QueuedMessagesReachTheUsers()
        Chat.Run(
            Sub()
                Dim server = NewServer()
                Dim form = Chat.Start(Chat.NewFolder())
                GoOnline(form, server, ChatUin, "chatpw")
                Dim other = Peer(server, "200002", "peerpw")
                Dim third = Peer(server, "300003", "thirdpw")
                Ping(form, other)
                Ping(form, third)
                form.AddReklCheckBox.Checked = True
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
                form.Requests.Add(New ChatClient.ChatClientForm.ChatRequest("200002", 0))
                form.Requests.Add(New ChatClient.ChatClientForm.ChatRequest("300003", 0))
                form.BroadcastMessage("всем")
                Assert.True(Chat.WaitFor(Function() Received.Count = 2))
                Assert.Equal({"200002<100001: всем", "300003<100001: всем"}, Received.OrderBy(Function(r) r))

                Received.Clear()
                form.RejectRequest(0, "флуд")
                Assert.True(Chat.WaitFor(Function() Received.Count = 3))
                Assert.Contains("200002<100001: " & form.TextBox44.Text & " флуд", Received)
                Assert.Contains("300003<100001: " & form.TextBox43.Text & "  200002 " & form.TextBox41.Text & " флуд", Received)
                Assert.Equal("300003", form.Requests.Single()._uin)
                form.Close()
                server.Stop()
            End Sub)
    End Sub
End Class
