Namespace IcqClient
''' <summary>
''' A TCP connection that raises <see cref="DataReceived"/> for every block of data it receives,
''' on the thread that connected when that thread has a synchronization context (the window's).
''' </summary>
Public Class SocketConnection
	Public Event DataReceived(ByVal Data() As Byte, ByVal TotalBytes As Integer)

	Private sock As Net.Sockets.Socket
	Private context As Threading.SynchronizationContext
	Private buffer(8191) As Byte
	Private closed As Boolean

	Public Sub Connect(ByVal host As String, ByVal port As Integer)
		context = Threading.SynchronizationContext.Current
		sock = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
		sock.Connect(host, port)
		sock.BeginReceive(buffer, 0, buffer.Length, Net.Sockets.SocketFlags.None, AddressOf OnReceive, Nothing)
	End Sub

	Public Sub Send(ByVal bytes() As Byte)
		sock.Send(bytes)
	End Sub

	''' <summary>
	''' Close the connection; may be called from inside DataReceived
	''' </summary>
	Public Sub Close()
		closed = True
		If sock IsNot Nothing Then sock.Close()
	End Sub

	Private Sub OnReceive(ByVal result As IAsyncResult)
		Dim count As Integer
		Try
			count = sock.EndReceive(result)
		Catch ex As Exception
			Exit Sub
		End Try
		If count = 0 Or closed Then Exit Sub
		Dim data(count - 1) As Byte
		Array.Copy(buffer, data, count)
		If context Is Nothing Then
			Raise(data)
		Else
			context.Post(AddressOf Raise, data)
		End If
		Try
			sock.BeginReceive(buffer, 0, buffer.Length, Net.Sockets.SocketFlags.None, AddressOf OnReceive, Nothing)
		Catch ex As Exception
		End Try
	End Sub

	Private Sub Raise(ByVal state As Object)
		Dim data() As Byte = state
		If Not closed Then RaiseEvent DataReceived(data, data.Length)
	End Sub
End Class
End Namespace
