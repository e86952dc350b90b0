' Runs a client session for a FLAP/SNAC messaging protocol over one SocketConnection. SignOn opens
' a socket to Server:Port, and every DataReceived chunk is buffered in SockData, cut into whole
' FLAP frames and handed to SockData_Logic. The dispatcher drives the login from StatusText and
' Cookie: the first hello triggers a hello plus login request, the challenge key triggers an MD5
' password reply, and the redirect reply stores the cookie and reconnects to the named server,
' whose hello is answered with the cookie. Later SNACs set up capabilities, buddy list and
' privacy, and incoming messages and status notices become events. The SendFLAP_ functions build
' outgoing frames, and writeFlap serializes them and advances the shared seq counter.
Imports System.Security.Cryptography
Imports System.Text

Namespace IcqClient
Partial Public Class OscConnection
	''' <summary>
	''' Only SignOn reads Port and Server; after a redirect the connection uses the host and port
	''' from the server's reply instead.
	''' </summary>
	Public Port As Integer = 5190
	Public Server As String = "login.icq.com"
	''' <summary>
	''' Uin and Password must be set before SignOn; Uin goes into the login request, and both are
	''' used for the MD5 reply when the challenge arrives.
	''' </summary>
	Public Uin As String = ""
	Public Password As String = ""
	''' <summary>
	''' StatusText doubles as login state: SockData_Logic compares it with STATUS_ONLINE to tell the
	''' first hello on a connection from later ones, and it is cleared on errors, on redirect, on
	''' disconnect and on log out.
	''' </summary>
	Public StatusText As String

	''' <summary>
	''' Declared WithEvents so SockData_CHR handles DataReceived; a new instance is assigned on
	''' SignOn and on redirect, and the Handles clause follows the new instance.
	''' </summary>
	Private WithEvents cli As SocketConnection

	''' <summary>
	''' CLIENT_ID is appended after the key and the password hash before the final MD5 in
	''' SendFLAP_PasswordMD5, so changing it changes the login hash.
	''' </summary>
	Private Const CLIENT_ID As String = "AOL Instant Messenger (SM)"
	Private Const AD_CONST As Long = 1000581465150L
	Private Const CLIENT_BUILD As Integer = 208
	Private Const STATUS_ONLINE As String = "Online"

	''' <summary>
	''' Sequence number stamped into each outgoing frame; SendFLAP_Hello resets it to 10 and
	''' writeFlap increments it after each send, so frames must be built and written one at a time
	''' in order.
	''' </summary>
	Private seq As Long
	''' <summary>
	''' Holds the challenge text from the 23/7 reply; SendFLAP_PasswordMD5 reads it, so it must be
	''' set first.
	''' </summary>
	Private KEY As String
	''' <summary>
	''' Nothing until the redirect reply supplies it; on the next connection's hello its presence
	''' selects the cookie sign-on instead of a fresh login.
	''' </summary>
	Private Cookie() As Byte
	''' <summary>
	''' Set by SignOn and sent as TLV 6 by SendFLAP_SetupPrivacy.
	''' </summary>
	Private CurStatus As UserStatus
	''' <summary>
	''' Accumulates capability blocks through AddBlock; being a field, every 1/19 reply appends to
	''' the same value rather than starting over.
	''' </summary>
	Private BOS_CAPABILITIES As Tlv
	''' <summary>
	''' Received bytes that do not yet form a complete frame; the buffer persists across
	''' DataReceived events.
	''' </summary>
	Private SockData As New List(Of Byte)
	Private IsReady As Boolean

	Public Event LoggedOut As LoggedOutHandler
	Public Event ErrorOccurred As ErrorHandler
	Public Event ContactMessageReceived As ContactMessageHandler
	Public Event InfoReceived As InfoHandler
	Public Event IncomingMessage As IncomingMessageHandler
	Public Event LoginCompleted As LoginCompletedHandler
	Public Event StatusChanged As StatusChangedHandler

	Public Delegate Sub StatusChangedHandler(ByVal uin As String, ByVal status As UserStatus)
	Public Delegate Sub LoginCompletedHandler()
	Public Delegate Sub LoggedOutHandler()
	Public Delegate Sub ErrorHandler(ByVal Description As String)
	Public Delegate Sub InfoHandler(ByVal MSG As String)
	Public Delegate Sub IncomingMessageHandler(ByVal UIN As String)
	Public Delegate Sub ContactMessageHandler(ByVal uin As String, ByVal message As String)

	''' <summary>
	''' These values are sent as a 4-byte value in TLV 6 by SendFLAP_SetupPrivacy; Offline is also
	''' what StatusChanged reports for 3/12 notices.
	''' </summary>
	Public Enum UserStatus As Integer
		Offline = 65534
		NoChange = 65535
		Online = 0
		Invisible = 256
		Away = 1
		NotAvailable = 4
		Occupied = 16
		DoNotDisturb = 2
		FreeForChat = 32
		Lunch = 8193
		AtWork = 24576
		AtHome = 20480
		Depression = 16384
		Evil = 12288
	End Enum

	''' <summary>
	''' Returns a 16-byte block per id, used both to build BOS_CAPABILITIES and to match incoming
	''' channel-2 messages against Capability3. Ids 48 and 49 return empty arrays, so appending them
	''' adds nothing; an id outside the enum returns Nothing.
	''' </summary>
	Private Function GetCapabilities(ByVal capa As CapabilityId) As Byte()
		Select Case capa
			Case CapabilityId.Capability0
				Return New Byte() {9, 70, 19, 68, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability1
				Return New Byte() {151, 177, 39, 81, 36, 60, 67, 52, 173, 34, 214, 171, 247, 63, 20, 146}
			Case CapabilityId.Capability2
				Return New Byte() {9, 70, 19, 78, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability3
				Return New Byte() {9, 70, 19, 73, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability4
				Return New Byte() {46, 122, 100, 117, 250, 223, 77, 200, 136, 111, 234, 53, 149, 253, 182, 223}
			Case CapabilityId.Capability5
				Return New Byte() {9, 70, 20, 73, 76, 127, 17, 209, 130, 34, 68, 85, 83, 84, 0, 0}
			Case CapabilityId.Capability6
				Return New Byte() {16, 207, 64, 209, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability7
				Return New Byte() {23, 140, 45, 155, 218, 165, 69, 187, 141, 219, 243, 189, 189, 83, 161, 10}
			Case CapabilityId.Capability8
				Return New Byte() {126, 17, 183, 120, 163, 83, 73, 38, 168, 2, 68, 115, 82, 8, 196, 42}
			Case CapabilityId.Capability9
				Return New Byte() {116, 237, 195, 54, 68, 223, 72, 91, 139, 28, 103, 26, 31, 134, 9, 159}
			Case CapabilityId.Capability10
				Return New Byte() {178, 236, 143, 22, 124, 111, 69, 27, 189, 121, 220, 88, 73, 120, 136, 185}
			Case CapabilityId.Capability11
				Return New Byte() {9, 70, 0, 0, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability12
				Return New Byte() {86, 63, 200, 9, 11, 111, 65, 189, 159, 121, 66, 38, 9, 223, 162, 243}
			Case CapabilityId.Capability13
				Return New Byte() {103, 54, 21, 21, 97, 45, 76, 7, 143, 61, 189, 230, 64, 142, 160, 65}
			Case CapabilityId.Capability14
				Return New Byte() {227, 98, 193, 233, 18, 26, 75, 148, 166, 38, 122, 116, 222, 36, 39, 13}
			Case CapabilityId.Capability15
				Return New Byte() {160, 233, 63, 55, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability16
				Return New Byte() {16, 207, 64, 209, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability17
				Return New Byte() {167, 228, 10, 150, 179, 160, 71, 154, 184, 69, 201, 228, 103, 197, 107, 31}
			Case CapabilityId.Capability18
				Return New Byte() {0, 231, 224, 223, 169, 208, 79, 225, 145, 98, 200, 144, 154, 19, 42, 27}
			Case CapabilityId.Capability19
				Return New Byte() {76, 107, 144, 163, 61, 45, 72, 14, 137, 214, 46, 75, 44, 16, 217, 159}
			Case CapabilityId.Capability20
				Return New Byte() {83, 73, 77, 80, 83, 73, 77, 80, 83, 73, 77, 80, 83, 73, 77, 80}
			Case CapabilityId.Capability21
				Return New Byte() {83, 73, 77, 80, 95, 80, 82, 79, 83, 73, 77, 80, 95, 80, 82, 79}
			Case CapabilityId.Capability22
				Return New Byte() {151, 177, 39, 81, 36, 60, 67, 52, 173, 34, 214, 171, 247, 63, 20, 9}
			Case CapabilityId.Capability23
				Return New Byte() {242, 231, 199, 244, 254, 173, 77, 251, 178, 53, 54, 121, 139, 223, 0, 0}
			Case CapabilityId.Capability24
				Return New Byte() {9, 73, 19, 68, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability25
				Return New Byte() {221, 22, 242, 2, 132, 230, 17, 212, 144, 219, 0, 16, 75, 155, 75, 125}
			Case CapabilityId.Capability26
				Return New Byte() {9, 73, 19, 73, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability27
				Return New Byte() {9, 70, 19, 65, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability28
				Return New Byte() {9, 70, 19, 66, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability29
				Return New Byte() {9, 70, 19, 67, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability30
				Return New Byte() {9, 70, 19, 70, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability31
				Return New Byte() {9, 70, 19, 69, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability32
				Return New Byte() {9, 70, 19, 71, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability33
				Return New Byte() {9, 70, 19, 72, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability34
				Return New Byte() {9, 70, 19, 74, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability35
				Return New Byte() {9, 70, 19, 75, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability36
				Return New Byte() {9, 70, 19, 77, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability37
				Return New Byte() {9, 70, 19, 65, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability38
				Return New Byte() {116, 143, 36, 32, 98, 135, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability39
				Return New Byte() {22, 232, 184, 11, 199, 181, 71, 222, 154, 58, 92, 95, 221, 203, 43, 50}
			Case CapabilityId.Capability40
				Return New Byte() {182, 7, 67, 120, 245, 12, 74, 199, 144, 146, 89, 56, 80, 45, 5, 145}
			Case CapabilityId.Capability41
				Return New Byte() {89, 201, 231, 17, 104, 229, 76, 243, 178, 172, 160, 142, 99, 219, 71, 174}
			Case CapabilityId.Capability42
				Return New Byte() {26, 9, 60, 108, 215, 253, 78, 197, 157, 81, 166, 71, 78, 52, 245, 160}
			Case CapabilityId.Capability43
				Return New Byte() {185, 151, 8, 181, 58, 146, 66, 2, 176, 105, 241, 231, 87, 187, 46, 23}
			Case CapabilityId.Capability44
				Return New Byte() {9, 70, 1, 1, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability45
				Return New Byte() {9, 70, 1, 4, 76, 127, 17, 209, 130, 34, 68, 69, 83, 84, 0, 0}
			Case CapabilityId.Capability46
				Return New Byte() {1, 56, 202, 123, 118, 154, 73, 21, 136, 242, 19, 252, 0, 151, 158, 168}
			Case CapabilityId.Capability47
				Return New Byte() {78, 65, 75, 79, 68, 73, 77, 46, 82, 85, 32, 67, 72, 65, 84, 32}
			Case CapabilityId.Capability48
				Return Encoding.ASCII.GetBytes("")
			Case CapabilityId.Capability49
				Return Encoding.ASCII.GetBytes("")
			Case Else
				Return Nothing
		End Select
	End Function

#Region "''' Public Methods '''"
	''' <summary>
	''' Connect to ICQ with given status
	''' </summary>
	''' <param name="status">Client Status</param>
	''' <remarks></remarks>
	Public Sub SignOn(ByVal status As UserStatus)
		' StatusText and Cookie are reset so the next hello starts a fresh login rather than a
		' cookie sign-on. A connect failure raises ErrorOccurred followed by LoginCompleted, the
		' same pair raised for an authorization error.
		Try
			Me.StatusText = ""
			Me.Cookie = Nothing
			Me.CurStatus = status
			cli = New SocketConnection
			cli.Connect(Server, Port)
		Catch ex As Exception
			RaiseEvent ErrorOccurred(ex.Message)
			RaiseEvent LoginCompleted()
		End Try
	End Sub

	''' <summary>
	''' Close the connection
	''' </summary>
	Public Sub Dispose()
		' Only closes the socket; cli stays assigned, and the redirect path sets it to Nothing
		' itself before reconnecting.
		If cli IsNot Nothing Then cli.Close()
	End Sub

	''' <summary>
	''' Sign off from ICQ
	''' </summary>
	Public Sub Disconnect()
		Me.Dispose()
		' Clearing StatusText makes the hello on a later connection count as the first one again.
		Me.StatusText = ""
	End Sub

	''' <summary>
	''' Send a plain text message (channel 1, UTF-16) to <paramref name="toUin"/>
	''' </summary>
	Public Sub SendMessage(ByVal toUin As String, ByVal text As String)
		' Builds a family 4 subtype 6 SNAC: 8 bytes from the current tick count, channel 1 as a
		' 2-byte value, the recipient as a one-byte-length-prefixed ASCII string, then TLV 2
		' wrapping TLV 0x501 and TLV 0x101 with the text.
		Try
			Dim msgData As New List(Of Byte)
			Dim item As New Tlv
			' BitConverter writes the 64-bit ticks in machine byte order here, not through
			' ToBytes.
			msgData.AddRange(BitConverter.GetBytes(DateTime.Now.Ticks))
			msgData.AddRange(ToBytes(CUShort(1)))
			' CByte throws an overflow for a recipient longer than 255 characters, which the Catch
			' reports through ErrorOccurred.
			msgData.Add(CByte(toUin.Length))
			msgData.AddRange(Encoding.ASCII.GetBytes(toUin))
			Dim inner As New List(Of Byte)
			item.SetByteValue(&H501, 1)
			inner.AddRange(item.GetDATA)
			Dim textData As New List(Of Byte)
			' Encoding 2 and subcode 0 precede the UTF-16 big-endian text, the same layout the
			' case 2 path of the 4/7 receive branch decodes.
			textData.AddRange(ToBytes(CUShort(2)))
			textData.AddRange(ToBytes(CUShort(0)))
			textData.AddRange(Encoding.BigEndianUnicode.GetBytes(text))
			' The same item is reused: each Set call overwrites Type, Length and Value, so each
			' TLV must be serialized with GetDATA before the next Set.
			item.SetBytesValue(&H101, textData.ToArray)
			inner.AddRange(item.GetDATA)
			' TLV 2's value is the serialized inner TLVs. For text "hi": TLV 0x501 is 5 bytes, TLV
			' 0x101 has a 2+2+4 = 8-byte value and is 12 bytes, so TLV 2 carries 17 bytes.
			item.SetBytesValue(&H2, inner.ToArray)
			msgData.AddRange(item.GetDATA)
			Me.writeFlap(SendFLAP_SNAC(4, 6, 0, 6, msgData.ToArray))
		Catch ex As Exception
			RaiseEvent ErrorOccurred(ex.Message)
		End Try
	End Sub

#End Region

#Region "''' Private Methods '''"
	''' <summary>
	''' Appends only the first TotalBytes of Data, then extracts frames in a loop: bytes 4-5 of the
	''' 6-byte header give the payload length, so a frame is dataL + 6 bytes. A header with length
	''' 0x000C waits until 18 bytes are buffered; those 18 are removed and dispatched, and any
	''' leftover bytes stay for the next event.
	''' </summary>
	Private Sub SockData_CHR(ByVal Data() As Byte, ByVal TotalBytes As Integer) Handles cli.DataReceived
		Try
			Dim NowData(TotalBytes - 1) As Byte
			Array.Copy(Data, NowData, TotalBytes)
			Me.SockData.AddRange(NowData)
			While True
				' Fewer than 6 bytes cannot hold the length field yet.
				If Me.SockData.Count < 6 Then
					Exit Sub
				End If
				Dim dataL As UInt16 = ReadUInt16(Me.SockData.ToArray, 4)
				If dataL + 6 > Me.SockData.Count Then
					Exit Sub
				Else
					Dim is_ready(dataL + 6 - 1) As Byte
					Array.Copy(Me.SockData.ToArray, is_ready, dataL + 6)
					' Bytes are removed before dispatch, so a frame that fails inside
					' SockData_Logic is not processed again.
					Me.SockData.RemoveRange(0, dataL + 6)
					SockData_Logic(New FlapPacket(is_ready, 0))
				End If
			End While
		Catch ex As Exception
			' Any failure here clears StatusText, and bytes still in SockData remain there.
			Me.StatusText = ""
			RaiseEvent ErrorOccurred("Caught an exception in tcp data receiving... ")
		End Try

	End Sub

	''' <summary>
	''' Handles the TCP data logic
	''' </summary>
	Private Sub SockData_Logic(ByVal flap As FlapPacket)
		Try
			Dim ITLV As Tlv
			' On channel 1 the SnacPacket reads Family and Subtype from the first four payload
			' bytes, so the hello payload 00 00 00 01 shows up as family 0, subtype 1.
			If flap.Channel = 1 AndAlso (flap.Snac.Family = 0 And flap.Snac.Subtype = 1) Then
				' The first hello on a connection sets StatusText; without a cookie this is the
				' login server, so a hello and the login request go out, and with a cookie it is
				' the redirected server. Later matching frames while StatusText is Online get a
				' channel 5 frame.
				If Me.StatusText <> STATUS_ONLINE Then
					Me.StatusText = STATUS_ONLINE
					If Me.Cookie Is Nothing Then
						Me.writeFlap(SendFLAP_Hello())
						Me.writeFlap(SendFLAP_OpenConnection(Uin))
					Else
						'the main server after the redirect: sign on with the cookie
						Me.writeFlap(SendFLAP_Cookie())
					End If
				Else
					'keep alive
					Me.writeFlap(SendFLAP_Pong())
				End If
			End If

			If flap.Channel = 2 Then
				If flap.Snac.Family = 23 And flap.Snac.Subtype = 7 Then
					'Response for challenge for auth
					Me.StatusText = STATUS_ONLINE
					' The challenge data starts with a 2-byte big-endian length followed by that
					' many ASCII bytes; data 00 0A followed by ten characters gives a
					' ten-character key.
					Me.KEY = Encoding.ASCII.GetString(flap.Snac.Data, 2, ReadUInt16(flap.Snac.Data, 0))
					Me.writeFlap(SendFLAP_PasswordMD5(Uin, Password))
				End If

				' The reply is a TLV list: TLV 8 carries an error code, TLV 5 a "host:port"
				' address and TLV 6 the cookie. The cookie branch reads tempServer, so it relies
				' on TLV 5 appearing earlier; with tempServer empty, ServerItems(1) throws and the
				' outer Catch reports it.
				If flap.Snac.Family = 23 And flap.Snac.Subtype = 3 Then
					Dim tempServer As String = ""
					Dim serverTLV() As Tlv = flap.Snac.GetTlvs(0, UInt16.MaxValue)
					For Each ITLV In serverTLV
						'Auth fail
						If ITLV.Type = &H8 Then
							' The first two bytes of TLV 8's value are the error code that
							' GetAuthErr maps to text; LoginCompleted follows the error, as in
							' SignOn's failure path.
							RaiseEvent ErrorOccurred(GetAuthErr(ReadUInt16(ITLV.Value, 0), Me.KEY))
							RaiseEvent LoginCompleted()
						End If

						'Connected to server
						If ITLV.Type = &H5 Then
							tempServer = Encoding.ASCII.GetString(ITLV.Value, 0, ITLV.Value.Length)
						End If

						'cookie
						If ITLV.Type = &H6 Then
							Me.Cookie = ITLV.Value
							Dim ServerItems() As String = tempServer.Split(":"c)
							Me.StatusText = ""

							' Closing the login socket and clearing StatusText before connecting
							' makes the new server's hello count as the first, and the stored
							' Cookie then selects the cookie sign-on.
							Me.Dispose()
							'so, reconnect
							cli = Nothing
							cli = New SocketConnection
							' For "host:5190" Split gives {"host", "5190"}, and Int turns the port
							' text into 5190.
							cli.Connect(ServerItems(0), Int(ServerItems(1)))
						End If
					Next
				End If

				' A 1/3 reply is answered with a 1/6 request using request id 6.
				If flap.Snac.Family = 1 And flap.Snac.Subtype = 3 Then
					'Server's Supported SNACs
					Me.writeFlap(SendFLAP_CLI_REQ_RATES())
				End If

				' A 1/19 reply triggers the setup burst: the capabilities SNAC 2/4, then 19/7, 4/2
				' with a fixed 16-byte parameter block, the buddy list request 3/2 and privacy
				' 1/30 with the status, sent in this order with consecutive seq values.
				If flap.Snac.Family = 1 And flap.Snac.Subtype = 19 Then
					Me.StatusText = ""
					' AddBlock appends and updates Length; Capability0, 3 and 2 add 16 bytes each
					' and 48 and 49 add none, so after the first 1/19 the value is 48 bytes.
					BOS_CAPABILITIES.Type = &H5
					BOS_CAPABILITIES.AddBlock(Me.GetCapabilities(CapabilityId.Capability0))
					BOS_CAPABILITIES.AddBlock(Me.GetCapabilities(CapabilityId.Capability3))
					BOS_CAPABILITIES.AddBlock(Me.GetCapabilities(CapabilityId.Capability2))
					BOS_CAPABILITIES.AddBlock(Me.GetCapabilities(CapabilityId.Capability48))
					BOS_CAPABILITIES.AddBlock(Me.GetCapabilities(CapabilityId.Capability49))
					Me.writeFlap(SendFLAP_SetCapabilities(AD_CONST))
					Me.writeFlap(SendFLAP_SNAC(19, 7, 0, 7))
					Me.writeFlap(SendFLAP_SNAC(4, 2, 0, 2, New Byte() {0, 0, 0, 0, 63, 219, 31, 64, 3, 231, 3, 231, 0, 0, 0, 0}))
					Me.writeFlap(SendFLAP_CLI_REQ_BUDDYLIST())
					Me.writeFlap(SendFLAP_SetupPrivacy())
				End If

				If flap.Snac.Family = 11 And flap.Snac.Subtype = 2 Then
					RaiseEvent LoggedOut()
					Me.StatusText = ""
				End If

				' The 2-byte value at offset 4 (n) locates the sender: the byte at n + 6 is its
				' length and the ASCII text starts at n + 7; with n = 0 the length byte is at 6
				' and the text starts at 7.
				If flap.Snac.Family = 19 And flap.Snac.Subtype = 28 Then
					RaiseEvent IncomingMessage(Encoding.ASCII.GetString(flap.Snac.Data, ReadUInt16(flap.Snac.Data, 4) + 7, flap.Snac.Data(ReadUInt16(flap.Snac.Data, 4) + 6)))
				End If

				' Scans for the first 00 0A byte pair and adds the byte four positions later minus
				' 96 to seq; a zero there leaves seq unchanged, and a byte of 98 adds 2. The loop
				' stops five bytes before the end so i + 4 stays in range.
				If flap.Snac.Family = 21 And flap.Snac.Subtype = 3 Then
					For i As Long = LBound(flap.Snac.Data) To UBound(flap.Snac.Data) - 5
						If flap.Snac.Data(i) = &H0 And flap.Snac.Data(i + 1) = &HA Then
							If flap.Snac.Data(i + 4) = &H0 Then
								Exit For
							End If
							seq = seq + flap.Snac.Data(i + 4) - 96

							Exit For
						End If
					Next
				End If

				' Bytes 8-9 give the message channel and byte 10 the sender length, with ASCII
				' sender text from offset 11. Two more bytes are skipped, then a 2-byte count of
				' TLVs to skip; for sender "12345" the count is read at 18 and TLVs start at 20.
				If flap.Snac.Family = 4 And flap.Snac.Subtype = 7 Then
					Dim incSub As UInt16 = ReadUInt16(flap.Snac.Data, 8)
					Dim incMSG As String = Encoding.ASCII.GetString(flap.Snac.Data, 11, flap.Snac.Data(10))
					If incSub = 1 Then
						Dim _tlvCounter As UInt16 = 11 + incMSG.Length + 2
						Dim _tlvCount As UInt16 = ReadUInt16(flap.Snac.Data, _tlvCounter)
						_tlvCounter += 2
						Dim _tlvg() As Tlv = ParseTLVs(flap.Snac.Data, _tlvCounter, _tlvCount)
						Dim _tlv As Tlv = Nothing
						For Each _tlv In _tlvg
							' ParseTLVs does not return its end offset, so the skipped TLVs'
							' serialized sizes (4 + length each) advance the counter.
							_tlvCounter += _tlv.GetDATA.Length
						Next
						' The remaining TLVs run to the end of the data; ParseTLVs stops only when
						' the offset lands exactly on Data.Length.
						Dim _tlvIn() As Tlv = ParseTLVs(flap.Snac.Data, _tlvCounter, UInt16.MaxValue)
						For Each _tlv In _tlvIn
							If _tlv.Type = &H2 Then
								Dim _tlvData() As Tlv = ParseTLVs(_tlv.Value, 0, UInt16.MaxValue)
								Dim _tlvd As Tlv = Nothing
								For Each _tlvd In _tlvData
									If _tlvd.Type = &H101 Then
										' The 0x101 value holds a 2-byte encoding, a 2-byte
										' subcode and then the text bytes. Encoding 2 is decoded
										' as UTF-16 big-endian, 0 and 3 with code page 1251, and
										' any other value leaves MessText empty.
										Dim MessEncoding As UInt16 = ReadUInt16(_tlvd.Value, 0)
										Dim MessSubCode As UInt16 = ReadUInt16(_tlvd.Value, 2)
										Dim MessText As String = ""
										Dim ParsedFromByte() As Byte
										ReDim ParsedFromByte(_tlvd.Value.Length - 4 - 1)
										Array.Copy(_tlvd.Value, 4, ParsedFromByte, 0, _tlvd.Value.Length - 4)

										Select Case MessEncoding
											Case 2
												MessText = Encoding.BigEndianUnicode.GetString(ParsedFromByte, 0, ParsedFromByte.Length)
											Case 3
												MessText = Encoding.GetEncoding(1251).GetString(ParsedFromByte, 0, ParsedFromByte.Length)
											Case 0
												MessText = Encoding.GetEncoding(1251).GetString(ParsedFromByte, 0, ParsedFromByte.Length)
										End Select

										MessText = MessText.Replace(vbNullChar, "")
										' An empty text ends the whole frame's processing,
										' including any TLVs after this one.
										If Len(MessText) = 0 Then Exit Sub
										MessageCleaner.KillHTML(MessText)
										' KillHTML always runs; KillHTML2 runs only when the text
										' then starts with "<html>", compared without case.
										If LCase(Left(MessText, 6)) = "<html>" Then MessageCleaner.KillHTML2(MessText)

										RaiseEvent ContactMessageReceived(incMSG, MessText)
									End If
								Next
							End If
							_tlvCounter += _tlv.GetDATA.Length
						Next
					End If

					' Skips the same sender and TLV header as channel 1, then looks for TLV 5: its
					' bytes 10-25 must equal Capability3, and its sub-TLVs start at offset 26. In
					' sub-TLV 0x2711, bytes 45 and 46 must be 1 and 0, a 2-byte length sits at 50,
					' and UTF-8 text starts at 53 for length minus one bytes, so a length of 6
					' reads 5 bytes.
					If incSub = 2 Then
						Try
							Dim _tlvCounter As UInt16 = 11 + incMSG.Length + 2
							Dim _tlvCount As UInt16 = ReadUInt16(flap.Snac.Data, _tlvCounter)
							_tlvCounter += 2
							Dim _tlvg() As Tlv = ParseTLVs(flap.Snac.Data, _tlvCounter, _tlvCount)
							Dim _tlv As Tlv = Nothing
							For Each _tlv In _tlvg
								_tlvCounter = _tlvCounter + _tlv.Length + 4
							Next
							_tlvg = ParseTLVs(flap.Snac.Data, _tlvCounter, UInt16.MaxValue)
							For Each _tlv In _tlvg
								If _tlv.Type = &H5 Then
									Dim CAPScheck As New List(Of Byte)
									For i As Integer = 10 To 25
										CAPScheck.Add(_tlv.Value(i))
									Next

									If Me.CompareArrays(CAPScheck.ToArray, Me.GetCapabilities(CapabilityId.Capability3)) = True Then
										For Each SubTLV As Tlv In ParseTLVs(_tlv.Value, 26, UInt16.MaxValue)
											If SubTLV.Type = &H2711 Then
												Dim d As Byte = SubTLV.Value(45)
												Dim c As Byte = SubTLV.Value(46)
												Dim LENG As UInt16 = ReadUInt16(SubTLV.Value, 50)
												If d = &H1 And c = 0 Then
													Dim MessText As String = Encoding.UTF8.GetString(SubTLV.Value, 53, LENG - 1)
													MessText = MessText.Replace(vbNullChar, "")
													If Len(MessText) = 0 Then Exit Sub
													MessageCleaner.KillHTML(MessText)
													If LCase(Left(MessText, 6)) = "<html>" Then MessageCleaner.KillHTML2(MessText)

													RaiseEvent ContactMessageReceived(incMSG, MessText)
												End If
											End If
										Next
									End If
								End If
							Next
						Catch ex As Exception
							' Any exception in this branch ends processing silently, without
							' ErrorOccurred.
							Exit Sub
						End Try

					End If
				End If

				If flap.Snac.Family = 3 And flap.Snac.Subtype = 12 Then
					' The first data byte is the UIN length and the ASCII UIN follows; each such
					' notice reports Offline.
					Dim UsrUIN As String = Encoding.ASCII.GetString(flap.Snac.Data, 1, flap.Snac.Data(0))
					RaiseEvent StatusChanged(UsrUIN, UserStatus.Offline)
				End If
			End If

		Catch ex As Exception
			Me.StatusText = ""
			' Err.Description holds the message of the exception caught here.
			RaiseEvent ErrorOccurred("failed to proccess with message: " & Err.Description)
		End Try

	End Sub

#Region "''' Flaps & TLVs - connection, message and other stuff '''"

	''' <summary>
	''' Resets seq to 10 before stamping it. On channel 1 writeFlap writes no SNAC header, so only
	''' the 12-byte Data goes out and the Family, Flags and RequestId fields are never serialized;
	''' DataLength equals the Data length.
	''' </summary>
	Private Function SendFLAP_Hello() As FlapPacket
		seq = 10
		Dim tmp As FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = 1
		tmp.Sequence = seq
		'size
		tmp.DataLength = 12
		'SNAC start
		tmp.Snac.Family = 0
		tmp.Snac.Subtype = 1
		tmp.Snac.Flags = &H8003
		tmp.Snac.RequestId = &H40010
		tmp.Snac.Data = New Byte() {&H0, &H0, &H0, &H1, &H80, &H3, &H0, &H4, &H0, &H10, &H0, &H0}
		Return tmp
	End Function

	''' <summary>
	''' Channel 1 sign-on: 00 00 00 01 followed by TLV 6 with the cookie, so Cookie must be set.
	''' DataLength has no header allowance; a 256-byte cookie gives 4 + 4 + 256 = 264.
	''' </summary>
	Private Function SendFLAP_Cookie() As FlapPacket
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = 1
		tmp.Sequence = seq

		Dim tlvData As New List(Of Byte)(New Byte() {&H0, &H0, &H0, &H1})
		Dim item As New Tlv
		item.SetBytesValue(&H6, Me.Cookie)
		tlvData.AddRange(item.GetDATA)

		tmp.Snac.Data = tlvData.ToArray
		tmp.DataLength = tmp.Snac.Data.Length
		Return tmp
	End Function

	''' <summary>
	''' The 23/6 login request carries TLV 1 with the UIN and an empty TLV 0x4B. DataLength adds 10
	''' for the SNAC header writeFlap emits on channel 2; UIN "12345" gives 13 data bytes and a
	''' DataLength of 23.
	''' </summary>
	Private Function SendFLAP_OpenConnection(ByVal loginUin As String) As FlapPacket
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = &H2
		tmp.Sequence = seq
		tmp.Snac.Family = &H17
		tmp.Snac.Subtype = &H6
		tmp.Snac.Flags = 0
		tmp.Snac.RequestId = 0

		Dim tlvData As New List(Of Byte)
		Dim item As New Tlv
		'uid
		item.SetStringValue(&H1, loginUin)
		tlvData.AddRange(item.GetDATA)
		' An empty string gives Length 0 and an empty value, so this TLV serializes to 4 bytes.
		item.SetStringValue(&H4B, "")
		tlvData.AddRange(item.GetDATA)

		tmp.Snac.Data = tlvData.ToArray
		tmp.DataLength = tmp.Snac.Data.Length + 10
		Return tmp
	End Function

	''' <summary>
	''' Builds the 23/2 reply: the hash is MD5 of the KEY bytes, then MD5 of the password, then
	''' CLIENT_ID, all ASCII-encoded, so non-ASCII password characters become '?' before hashing.
	''' The 16-byte result goes into TLV 37, followed by TLVs with fixed values.
	''' </summary>
	Private Function SendFLAP_PasswordMD5(ByVal loginUin As String, ByVal pass As String) As FlapPacket
		Dim hashData As List(Of Byte)
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = &H2
		tmp.Sequence = seq
		tmp.Snac.Family = 23
		tmp.Snac.Subtype = 2
		tmp.Snac.Flags = 0
		tmp.Snac.RequestId = 0

		Dim hash() As Byte
		Dim hasher As MD5CryptoServiceProvider
		Dim tlvData As New List(Of Byte)
		Dim item As New Tlv
		'uid
		item.SetStringValue(1, loginUin)
		tlvData.AddRange(item.GetDATA)
		hasher = New MD5CryptoServiceProvider
		hashData = New List(Of Byte)
		hashData.AddRange(Encoding.ASCII.GetBytes(Me.KEY))
		hashData.AddRange(hasher.ComputeHash(Encoding.ASCII.GetBytes(pass)))
		hashData.AddRange(Encoding.ASCII.GetBytes(CLIENT_ID))
		hash = hasher.ComputeHash(hashData.ToArray)
		item.Type = 37
		item.Value = hash
		' GetDATA writes Length as given, so it must match the 16-byte hash.
		item.Length = item.Value.Length
		tlvData.AddRange(item.GetDATA)
		item.SetStringValue(76, "")
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(162, 5)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(163, 5)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(164, 0)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(165, 6130)
		tlvData.AddRange(item.GetDATA)
		item.SetStringValue(3, "")
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(23, 7)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(24, 0)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(25, 0)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(26, 1040)
		tlvData.AddRange(item.GetDATA)
		item.SetUShortValue(22, 266)
		tlvData.AddRange(item.GetDATA)
		item.SetUIntValue(20, 30008)
		tlvData.AddRange(item.GetDATA)
		item.SetStringValue(15, "")
		tlvData.AddRange(item.GetDATA)
		item.SetStringValue(14, "")
		tlvData.AddRange(item.GetDATA)
		item.SetByteValue(74, 1)
		tlvData.AddRange(item.GetDATA)

		tmp.Snac.Data = tlvData.ToArray
		tmp.DataLength = tmp.Snac.Data.Length + 10
		Return tmp
	End Function

	''' <summary>
	''' Sends 2/4 with request id 4 whose data is the serialized BOS_CAPABILITIES TLV, so the caller
	''' must fill BOS_CAPABILITIES first, as the 1/19 branch does.
	''' </summary>
	Private Function SendFLAP_SetCapabilities(ByVal AdConst As Long) As FlapPacket
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = &H2
		tmp.Sequence = seq

		tmp.Snac.Family = &H2
		tmp.Snac.Subtype = &H4
		tmp.Snac.Flags = &H0
		tmp.Snac.RequestId = &H4

		tmp.Snac.Data = BOS_CAPABILITIES.GetDATA

		tmp.DataLength = tmp.Snac.Data.Length + 10
		Return tmp
	End Function

	''' <summary>
	''' Generic channel-2 builder. DataLength starts at 10 for the header alone; when data is
	''' Nothing, reading Data.Length throws, the empty Catch keeps 10, and writeFlap then appends no
	''' data.
	''' </summary>
	Private Function SendFLAP_SNAC(ByVal Group As UInt16, ByVal [Type] As UInt16, ByVal flags As UInt16, ByVal RiD As UInt32, Optional ByVal data() As Byte = Nothing) As FlapPacket
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = &H2
		tmp.Sequence = seq
		tmp.Snac.Family = Group
		tmp.Snac.Subtype = [Type]
		tmp.Snac.Flags = flags
		tmp.Snac.RequestId = RiD
		tmp.DataLength = 10
		Try
			tmp.Snac.Data = data
			tmp.DataLength = tmp.Snac.Data.Length + 10
		Catch ex As Exception
		End Try
		Return tmp
	End Function

	''' <summary>
	''' Writes the 6-byte header big-endian, the SNAC header only on channel 2 (2 + 2 + 2 + 4 = 10
	''' bytes), then the data. DataLength is sent as the builder set it and is not recomputed here.
	''' </summary>
	Private Sub writeFlap(ByVal flap As FlapPacket)
		Dim packet As New List(Of Byte)
		packet.Add(flap.StartMarker)
		packet.Add(flap.Channel)
		packet.AddRange(ToBytes(flap.Sequence))
		packet.AddRange(ToBytes(flap.DataLength))
		If flap.Channel = 2 Then
			packet.AddRange(ToBytes(flap.Snac.Family))
			packet.AddRange(ToBytes(flap.Snac.Subtype))
			packet.AddRange(ToBytes(flap.Snac.Flags))
			packet.AddRange(ToBytes(flap.Snac.RequestId))
		End If
		If flap.Snac.Data IsNot Nothing Then packet.AddRange(flap.Snac.Data)
		cli.Send(packet.ToArray)
		' Keeps seq in the range of the 16-bit Sequence field; 65535 wraps to 0.
		seq = (seq + 1) Mod 65536
	End Sub

	''' <summary>
	''' A channel 5 frame with no payload is just the 6-byte header.
	''' </summary>
	Private Function SendFLAP_Pong() As FlapPacket
		Dim tmp As New FlapPacket
		tmp.StartMarker = &H2A
		tmp.Channel = 5
		tmp.Sequence = seq
		tmp.DataLength = 0
		Return tmp
	End Function

	Private Function SendFLAP_CLI_REQ_RATES() As FlapPacket
		Return SendFLAP_SNAC(1, 6, 0, 6)
	End Function

	Private Function SendFLAP_CLI_REQ_BUDDYLIST() As FlapPacket
		Return SendFLAP_SNAC(3, 2, 0, 2)
	End Function

	''' <summary>
	''' TLV 6 with a 4-byte status; Away (1) serializes as 00 06 00 04 00 00 00 01 on a
	''' little-endian machine.
	''' </summary>
	Private Function SendFLAP_SetupPrivacy() As FlapPacket
		Dim item As New Tlv
		item.SetUIntValue(6, CUInt(CurStatus))
		Return SendFLAP_SNAC(1, 30, 0, 30, item.GetDATA)
	End Function

	''' <summary>
	''' Compares only the first 16 bytes, so both arrays need at least 16; a shorter one throws,
	''' which the channel-2 branch's Catch absorbs.
	''' </summary>
	Private Function CompareArrays(ByVal arr1() As Byte, ByVal arr2() As Byte) As Boolean
		For i As UInt16 = 0 To 15
			If arr1(i) <> arr2(i) Then
				Return False
			End If
		Next
		Return True
	End Function

#End Region

#End Region

End Class
End Namespace
