' A stand-in for the ICQ login and BOS servers: a small OSCAR server on 127.0.0.1 that does
' what this program's client (src/IcqClient/OscConnection) needs: the MD5 login, the BOS sign-on
' with the login's cookie, relaying messages, telling others when a session ends, and telling a
' session that a newer sign-on of its UIN replaced it. The login listens on Port, the BOS on BosPort.
Namespace IcqServer
Public Class OscarServer
	Private ReadOnly wanted As Integer
	Private ReadOnly passwords As New Dictionary(Of String, String)
	Private ReadOnly gate As New Object ' guards everything below
	Private ReadOnly online As New Dictionary(Of String, Session) ' UIN -> its current BOS session
	Private ReadOnly passed As New Dictionary(Of String, String) ' cookie (Base64) -> UIN that passed the login and has not reached the BOS yet
	Private ReadOnly conns As New List(Of Session)
	Private ReadOnly rnd As New Random
	Private login, bos As TcpListener
	Private stopped As Boolean

	Private Class Session
		Public Sock As Socket, IsBos As Boolean, Uin, Key As String, Seq As Integer
		Public Sub Flap(ByVal channel As Byte, ByVal data() As Byte)
			SyncLock Me
				Try
					Sock.Send(Cat(New Byte() {&H2A, channel}, U16(Seq), U16(data.Length), data))
				Catch
				End Try
				Seq = (Seq + 1) And &HFFFF
			End SyncLock
		End Sub
		Public Sub Snac(ByVal family As Integer, ByVal subtype As Integer, ByVal data() As Byte)
			Flap(2, Cat(U16(family), U16(subtype), New Byte(5) {}, data))
		End Sub
	End Class

	''' <param name="accounts">each "uin:password"</param>
	Public Sub New(ByVal port As Integer, ByVal ParamArray accounts() As String)
		wanted = port
		For Each a In accounts
			Dim i = a.IndexOf(":"c)
			passwords(a.Substring(0, i)) = a.Substring(i + 1)
		Next
	End Sub

	''' <summary>The login port (the real one after Start)</summary>
	Public ReadOnly Property Port As Integer
		Get
			Return CType(login.LocalEndpoint, IPEndPoint).Port
		End Get
	End Property

	''' <summary>The BOS port, which the login hands to the client</summary>
	Public ReadOnly Property BosPort As Integer
		Get
			Return CType(bos.LocalEndpoint, IPEndPoint).Port
		End Get
	End Property

	Public Sub Start()
		login = New TcpListener(IPAddress.Loopback, wanted)
		bos = New TcpListener(IPAddress.Loopback, 0)
		login.Start()
		bos.Start()
		Spawn(Sub() Accept(login, False))
		Spawn(Sub() Accept(bos, True))
	End Sub

	Public Sub [Stop]()
		Dim all() As Session
		SyncLock gate
			stopped = True
			all = conns.ToArray
		End SyncLock
		login.Stop()
		bos.Stop()
		For Each s In all
			Close(s.Sock)
		Next
	End Sub

	Private Shared Sub Spawn(ByVal work As ThreadStart)
		Dim t As New Thread(work)
		t.IsBackground = True
		t.Start()
	End Sub

	Private Sub Accept(ByVal listener As TcpListener, ByVal isBos As Boolean)
		Try
			Do
				Dim s As New Session With {.Sock = listener.AcceptSocket(), .IsBos = isBos}
				SyncLock gate
					If stopped Then Close(s.Sock) : Exit Do
					conns.Add(s)
				End SyncLock
				Spawn(Sub() Serve(s))
			Loop
		Catch
		End Try
	End Sub

	Private Sub Serve(ByVal s As Session)
		Try
			s.Flap(1, New Byte() {0, 0, 0, 1})
			Dim head(5) As Byte
			Do While ReadAll(s.Sock, head)
				Dim body(head(4) * 256 + head(5) - 1) As Byte
				If Not ReadAll(s.Sock, body) Then Exit Do
				If head(1) = 1 AndAlso s.IsBos AndAlso Not SignOn(s, Tlvs(body, 4)) Then Exit Do
				If head(1) = 2 AndAlso body.Length >= 10 AndAlso
					Not Handle(s, body(0) * 256 + body(1), body(2) * 256 + body(3), Part(body, 10)) Then Exit Do
			Loop
		Catch
		End Try
		Ended(s)
	End Sub

	''' <returns>False to close the connection</returns>
	Private Function Handle(ByVal s As Session, ByVal family As Integer, ByVal subtype As Integer, ByVal d() As Byte) As Boolean
		Select Case family << 8 Or subtype
			Case &H1706 ' UIN: a login asks for a key
				If s.IsBos Then Return True
				SyncLock gate
					s.Key = rnd.Next(100000000, Integer.MaxValue).ToString
				End SyncLock
				s.Snac(23, 7, Cat(U16(s.Key.Length), Encoding.ASCII.GetBytes(s.Key)))
			Case &H1702 ' MD5 login
				If s.IsBos OrElse s.Key Is Nothing Then Return True
				Dim t = Tlvs(d), uin = Encoding.ASCII.GetString(t(1)), pw As String = Nothing, err = 0
				If Not passwords.TryGetValue(uin, pw) Then
					err = 2
				Else
					Dim md5 = New MD5CryptoServiceProvider
					Dim good = md5.ComputeHash(Cat(Encoding.ASCII.GetBytes(s.Key), md5.ComputeHash(Encoding.ASCII.GetBytes(pw)),
						Encoding.ASCII.GetBytes("AOL Instant Messenger (SM)")))
					If Not t.ContainsKey(&H25) OrElse Not good.SequenceEqual(t(&H25)) Then err = 32
				End If
				Dim reply = Tlv(1, Encoding.ASCII.GetBytes(uin))
				If err <> 0 Then
					reply = Cat(reply, Tlv(8, U16(err)))
				Else
					Dim cookie(15) As Byte
					SyncLock gate
						rnd.NextBytes(cookie)
						passed(Convert.ToBase64String(cookie)) = uin
					End SyncLock
					reply = Cat(reply, Tlv(5, Encoding.ASCII.GetBytes("127.0.0.1:" & BosPort)), Tlv(6, cookie))
				End If
				s.Snac(23, 3, reply)
				s.Key = Nothing
				s.Sock.Shutdown(SocketShutdown.Send)
			Case &H106 ' rates
				If s.Uin IsNot Nothing Then s.Snac(1, &H13, U16(0))
			Case &H11E ' status: the session is online, replacing an older one of its UIN
				If s.Uin Is Nothing Then Return True
				Dim old As Session = Nothing
				SyncLock gate
					If online.TryGetValue(s.Uin, old) AndAlso old Is s Then Return True
					online(s.Uin) = s
				End SyncLock
				If old IsNot Nothing Then
					old.Snac(11, 2, U16(1))
					Try
						old.Sock.Shutdown(SocketShutdown.Send)
					Catch
					End Try
				End If
			Case &H406 ' message: relay it as 4,7 to the target if online
				Dim target As Session = Nothing, cur As Session = Nothing
				SyncLock gate
					If s.Uin Is Nothing OrElse Not online.TryGetValue(s.Uin, cur) OrElse cur IsNot s Then Return True
					online.TryGetValue(Encoding.ASCII.GetString(d, 11, d(10)), target)
				End SyncLock
				If target IsNot Nothing Then target.Snac(4, 7, Cat(Part(d, 0, 10), New Byte() {CByte(s.Uin.Length)},
					Encoding.ASCII.GetBytes(s.Uin), U16(0), U16(1), Tlv(1, New Byte() {0, &H50}), Part(d, 11 + d(10))))
		End Select
		Return True
	End Function

	''' <summary>The client's hello on the BOS: taken if it carries a cookie that the login has just handed out</summary>
	''' <returns>False to close the connection</returns>
	Private Function SignOn(ByVal s As Session, ByVal t As Dictionary(Of Integer, Byte())) As Boolean
		If s.Uin IsNot Nothing Then Return True
		Dim uin As String = Nothing
		SyncLock gate
			If Not t.ContainsKey(6) OrElse Not passed.TryGetValue(Convert.ToBase64String(t(6)), uin) Then Return False
			passed.Remove(Convert.ToBase64String(t(6)))
		End SyncLock
		s.Uin = uin
		s.Snac(1, 3, Cat(U16(1), U16(2), U16(3), U16(4)))
		Return True
	End Function

	Private Sub Ended(ByVal s As Session)
		Dim others() As Session = {}
		Dim cur As Session = Nothing
		SyncLock gate
			conns.Remove(s)
			If s.IsBos AndAlso s.Uin IsNot Nothing AndAlso online.TryGetValue(s.Uin, cur) AndAlso cur Is s Then
				online.Remove(s.Uin)
				others = online.Values.ToArray
			End If
		End SyncLock
		For Each o In others
			o.Snac(3, 12, Cat(New Byte() {CByte(s.Uin.Length)}, Encoding.ASCII.GetBytes(s.Uin)))
		Next
		Close(s.Sock)
	End Sub

	Private Shared Sub Close(ByVal sock As Socket)
		Try
			sock.Shutdown(SocketShutdown.Both)
		Catch
		End Try
		sock.Close()
	End Sub

	Private Shared Function ReadAll(ByVal sock As Socket, ByVal buf() As Byte) As Boolean
		Dim n = 0
		While n < buf.Length
			Dim r = sock.Receive(buf, n, buf.Length - n, SocketFlags.None)
			If r <= 0 Then Return False
			n += r
		End While
		Return True
	End Function

	''' <summary>The TLVs from <paramref name="at"/> on, by type (the first of each type)</summary>
	Private Shared Function Tlvs(ByVal d() As Byte, Optional ByVal at As Integer = 0) As Dictionary(Of Integer, Byte())
		Dim r As New Dictionary(Of Integer, Byte())
		Do While at + 4 <= d.Length
			Dim type = d(at) * 256 + d(at + 1), n = d(at + 2) * 256 + d(at + 3)
			If at + 4 + n > d.Length Then Exit Do
			If Not r.ContainsKey(type) Then r(type) = Part(d, at + 4, n)
			at += 4 + n
		Loop
		Return r
	End Function

	Private Shared Function Tlv(ByVal type As Integer, ByVal value() As Byte) As Byte()
		Return Cat(U16(type), U16(value.Length), value)
	End Function

	Private Shared Function U16(ByVal n As Integer) As Byte()
		Return New Byte() {CByte(n >> 8 And 255), CByte(n And 255)}
	End Function

	Private Shared Function Part(ByVal d() As Byte, ByVal start As Integer, Optional ByVal count As Integer = -1) As Byte()
		Return d.Skip(start).Take(If(count < 0, d.Length, count)).ToArray
	End Function

	Private Shared Function Cat(ByVal ParamArray parts()() As Byte) As Byte()
		Return parts.SelectMany(Function(p) p).ToArray
	End Function
End Class

Module Program
	''' <summary>IcqServer.exe port uin:password ...</summary>
	Sub Main(ByVal args() As String)
		Dim server As New OscarServer(If(args.Length > 0, CInt(args(0)), 5190), args.Skip(1).ToArray)
		server.Start()
		Console.WriteLine("ICQ stand-in listening on 127.0.0.1:" & server.Port & " (BOS on port " & server.BosPort & ")")
		Thread.Sleep(Timeout.Infinite)
	End Sub
End Module
End Namespace
