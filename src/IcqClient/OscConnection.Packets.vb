Imports System.Text

Namespace IcqClient
Partial Public Class OscConnection
#Region "''' Methods & Fuctions '''"

#Region "''' flap SNAC Data types to bytes and back '''"

	Public Structure FlapPacket
		'0x2A Asterisk or "*"
		Public StartMarker As Byte
		Public Channel As Byte
		Public Sequence As UInt16
		''' <summary>
		''' 2-byte unsigned value which contains the Total Length of FLAP Data (i.e., starting with the next byte).
		''' </summary>
		Public DataLength As UInt16
		Public Snac As SnacPacket

		''' <summary>
		''' Initialize a FLAP from the 6-byte header and the SNAC that follows it at <paramref name="start"/>.
		''' </summary>
		Sub New(ByVal INdata() As Byte, ByVal start As Integer)
			Me.StartMarker = INdata(start)
			Me.Channel = INdata(start + 1)
			Me.Sequence = ReadUInt16(INdata, start + 2)
			Me.DataLength = ReadUInt16(INdata, start + 4)
			Me.Snac = New SnacPacket(INdata, start + 6, Me.DataLength, Me.Channel)
		End Sub
	End Structure

	''' <remarks>
	''' A SNAC (Simple Network Atomic Communication): 
	''' The SNAC portion of the message is broken up into two "items": a 10-byte header (i.e., a "Family ID", "Subtype ID" and "Flags" and "Request ID") and the remaining data.
	''' </remarks>
	Public Structure SnacPacket
		''' A 2-byte value indicating the SNAC "category" or "family" of commands to which this SNAC belongs.
		Public Family As UInt16
		''' A 2-byte value indicating which Subtype command within the current family of commands is being sent.
		Public Subtype As UInt16
		Public Flags As UInt16
		''' "Request ID" is typically an internal "sequence number" which is unique to the Client application.
		Public RequestId As UInt32
		Public Data() As Byte

		Sub New(ByRef INdata() As Byte, ByVal start As Integer, ByVal l As Integer, ByVal ft As Byte)
			Dim chan1_4 As Boolean = ft <> 2

			Me.Family = OscConnection.ReadUInt16(INdata, 0 + start)
			Me.Subtype = OscConnection.ReadUInt16(INdata, 2 + start)

			If chan1_4 = False Then
				Me.Flags = OscConnection.ReadUInt16(INdata, start + 4)
			End If
			If chan1_4 = False Then
				Me.RequestId = OscConnection.ReadUInt32(INdata, start + 6)
			End If

			If chan1_4 Then
				'channel 1-4
				ReDim Me.Data(l - 1)
				For i As Integer = 0 To l - 1
					Me.Data(i) = INdata(start + i)
				Next
			Else
				'channel 2
				ReDim Me.Data(l - 1 - 10)
				For i As Integer = 0 To l - 1 - 10
					Me.Data(i) = INdata(start + i + 10)
				Next
			End If
		End Sub

		Public Function GetTlvs(Optional ByVal Offset As UInt16 = 0, Optional ByVal TLVcount As UInt16 = UInt16.MaxValue) As Tlv()
			Dim result() As Tlv = OscConnection.ParseTLVs(Me.Data, Offset, TLVcount)
			Return result
		End Function
	End Structure

	''' <summary>
	''' Type-length-values (TLVs): 
	''' The purpose and data format for SNACs will vary by the "Family ID" and "Subtype ID". Most commonly SNACs will contain zero or more TLV constructs where the ordering may or may not be important.
	''' </summary>
	Public Structure Tlv
		''' A 2-byte value which specifies the "Type of Value" within the accompanying data.
		Public [Type] As UInt16
		''' A 2-byte value which indicates the total number of bytes that are reserved for the accompanying data. This value is used as an easy off-set to find the start of the next TLV.
		Public Length As UInt16
		''' The accompanying "value" data can vary in both its content and size based on instructions that the specified "Type of Value" (2-bytes) imply.
		Public Value() As Byte

		''' <summary>
		''' Initialize a TLV from the specified data starting at the given <paramref name="start"/> position.
		''' </summary>
		''' <param name="INData">Data to init from</param>
		''' <param name="start">Starting offset of the TLV</param>
		Sub New(ByVal INData() As Byte, ByVal start As UInt16)
			Me.Type = ReadUInt16(INData, start)
			Me.Length = ReadUInt16(INData, start + 2)
			Try
				ReDim Me.Value(Me.Length - 1)
				For i As Integer = 0 To Me.Length - 1
					Me.Value(i) = INData(start + i + 4)
				Next
			Catch ex As Exception

			End Try
		End Sub

		''' <summary>
		''' Initialize a TLV with the specified <paramref name="INtype"/> and value <paramref name="INData"/>
		''' </summary>
		''' <param name="INtype">The Type-Length value</param>
		''' <param name="INData">The data to init with</param>
		''' <remarks></remarks>
		Public Sub SetByteValue(ByVal INtype As UInt16, ByVal INData As Byte)
			Me.Type = INtype
			Me.Length = 1
			ReDim Me.Value(0)
			Me.Value(0) = INData
		End Sub

		''' <summary>
		''' Initialize a TLV with the specified <paramref name="INtype"/> and value <paramref name="Text"/>
		''' </summary>
		''' <param name="INtype">The Type-Length value</param>
		''' <param name="Text">The text to init with</param>
		Public Sub SetStringValue(ByVal INtype As UInt16, ByVal Text As String)
			Me.Type = INtype
			Me.Length = Len(Text)
			Me.Value = Encoding.ASCII.GetBytes(Text)
		End Sub

		''' <summary>
		''' Initialize a TLV with the specified <paramref name="INtype"/> and value <paramref name="INData"/>
		''' </summary>
		''' <param name="INtype">The Type-Length value</param>
		''' <param name="INData">The data to init with</param>
		''' <remarks></remarks>
		Public Sub SetUShortValue(ByVal INtype As UInt16, ByVal INData As UInt16)
			Me.Type = INtype
			Me.Length = 2
			Me.Value = ToBytes(INData)
		End Sub

		''' <summary>
		''' Initialize a TLV with the specified <paramref name="INtype"/> and value <paramref name="INData"/>
		''' </summary>
		''' <param name="INtype">The Type-Length value</param>
		''' <param name="INData">The data to init with</param>
		''' <remarks></remarks>
		Public Sub SetUIntValue(ByVal INtype As UInt16, ByVal INData As UInt32)
			Me.Type = INtype
			Me.Length = 4
			Me.Value = ToBytes(INData)
		End Sub

		Public Sub SetBytesValue(ByVal InType As UInt16, ByVal block() As Byte)
			Me.Type = InType
			Me.Length = block.Length
			Me.Value = block
		End Sub

		''' <summary>
		''' Get the TLV as bytes: type, length and value, big-endian
		''' </summary>
		Public Function GetDATA() As Byte()
			Dim result As New List(Of Byte)
			result.AddRange(ToBytes(Me.Type))
			result.AddRange(ToBytes(Me.Length))
			If Me.Value IsNot Nothing Then result.AddRange(Me.Value)
			Return result.ToArray
		End Function

		''' <summary>
		''' Append the <paramref name="block"/> to the value
		''' </summary>
		Public Sub AddBlock(ByVal block() As Byte)
			Dim result As New List(Of Byte)
			If Me.Value IsNot Nothing Then result.AddRange(Me.Value)
			result.AddRange(block)
			Me.Value = result.ToArray
			Me.Length = Me.Value.Length
		End Sub
	End Structure
#End Region

	Private Shared Function GetAuthErr(ByVal code As UInt16, ByVal _enc As String) As String
		Select Case code
			Case 1
				Return "Authorization failed"
			Case 2

				Return "Invalid account"
			Case 3

				Return "Deleted account"
			Case 4
				Return "Expired account"
			Case 5
				Return "No access to database"
			Case 6
				Return "No access to resolver"
			Case 7
				Return "Invalid database fields"
			Case 8
				Return "Incorrect nick or password"
			Case 9
				Return "Mismatch nick or password"
			Case 10
				Return "Internal error"
			Case 11
				Return "Invalid account"
			Case 12
				Return "Deleted account"
			Case 13

				Return "Expired account"
			Case 14

				Return "No access to database"
			Case 15

				Return "No access to resolver"
			Case 16

				Return "Invalid database fields"
			Case 17

				Return "Bad input"
			Case 18

				Return "Bad input"
			Case 19
				Return "Bad input"
			Case 20
				Return "Bad input"
			Case 21

				Return "Non-existant e-mail address"
			Case 22

				Return "Unable to format e-mail address"
			Case 23

				Return "Unable to format e-mail address"
			Case 24

				Return "Registration denied"
			Case 25

				Return "Registration denied"
			Case 26

				Return "Registration denied"
			Case 27

				Return "Registration denied"
			Case 28

				Return "Registration denied"
			Case 29

				Return "Registration denied"
			Case 30

				Return "Registration denied"
			Case 32
				Return "Incorrect password"
			Case 34

				Return "Unavailable services"
			Case Else
				Return "Unknown access error"
		End Select
	End Function

	''' <summary>
	''' Get the 2-byte value of a specified value
	''' </summary>
	''' <param name="data">Value to be converted to bytes</param>
	''' <returns>A 2-byte value of the specified <paramref name="data"/></returns>
	Private Shared Function ToBytes(ByVal data As UInt16) As Byte()
		Dim ret() As Byte
		ret = BitConverter.GetBytes(data)
		If BitConverter.IsLittleEndian = True Then
			Array.Reverse(ret)
		End If
		Return ret
	End Function

	''' <summary>
	''' Get <see cref="UInt16"/> from the specified <paramref name="data"/>.
	''' </summary>
	''' <param name="data">Byte array</param>
	''' <param name="pos">Starting at position in <paramref name="data"/></param>
	''' <returns>A <see cref="UInt16"/> value</returns>
	Private Shared Function ReadUInt16(ByVal data() As Byte, ByVal pos As UInt16) As UInt16
		Dim ret As UInt16 = BitConverter.ToUInt16(data, pos)
		data = BitConverter.GetBytes(ret)
		Array.Reverse(data)
		ret = BitConverter.ToUInt16(data, 0)
		Return ret
	End Function

	''' <summary>
	''' Get the 4-bytes value of a specified value
	''' </summary>
	''' <param name="data">Value to be converted to bytes</param>
	''' <returns>A 4-byte vale of the value</returns>
	Private Shared Function ToBytes(ByVal data As UInt32) As Byte()
		Dim ret() As Byte
		ret = BitConverter.GetBytes(data)
		Array.Reverse(ret)
		Return ret
	End Function

	''' <summary>
	''' Get UInt32 from the specified <paramref name="data"/>.
	''' </summary>
	''' <param name="data">Byte array</param>
	''' <param name="pos">Starting at position in <paramref name="data"/></param>
	''' <returns>A <see cref="UInt32"/> value</returns>
	Private Shared Function ReadUInt32(ByVal data() As Byte, ByVal pos As UInt32) As UInt32
		Dim ret As UInt32 = BitConverter.ToUInt32(data, pos)
		data = BitConverter.GetBytes(ret)
		Array.Reverse(data)
		ret = BitConverter.ToUInt32(data, 0)
		Return ret
	End Function

	''' <summary>
	''' Get Type-Length Values from the specified data
	''' </summary>
	''' <param name="Data"></param>
	''' <param name="LL"></param>
	''' <param name="TLVcount"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function ParseTLVs(ByVal Data() As Byte, Optional ByVal LL As UInt16 = 0, Optional ByVal TLVcount As UInt16 = UInt16.MaxValue) As Tlv()
		Dim tmpcount As UInt16 = 0
		Dim Result As List(Of Tlv) = New List(Of Tlv)
		Dim item As Tlv
		Do Until LL = Data.Length Or tmpcount = TLVcount
			item.Type = ReadUInt16(Data, LL + 0)
			item.Length = ReadUInt16(Data, LL + 2)
			ReDim item.Value(item.Length - 1)
			Array.Copy(Data, LL + 4, item.Value, 0, item.Length)
			tmpcount = tmpcount + 1
			LL = LL + 4 + item.Length
			Result.Add(item)
		Loop
		Return Result.ToArray
	End Function

	Private Enum CapabilityId As Integer
		Capability0 = 0
		Capability1 = 1
		Capability2 = 2
		Capability3 = 3
		Capability4 = 4
		Capability5 = 5
		Capability6 = 6
		Capability7 = 7
		Capability8 = 8
		Capability9 = 9
		Capability10 = 10
		Capability11 = 11
		Capability12 = 12
		Capability13 = 13
		Capability14 = 14
		Capability15 = 15
		Capability16 = 16
		Capability17 = 17
		Capability18 = 18
		Capability19 = 19
		Capability20 = 20
		Capability21 = 21
		Capability22 = 22
		Capability23 = 23
		Capability24 = 24
		Capability25 = 25
		Capability26 = 26
		Capability27 = 27
		Capability28 = 28
		Capability29 = 29
		Capability30 = 30
		Capability31 = 31
		Capability32 = 32
		Capability33 = 33
		Capability34 = 34
		Capability35 = 35
		Capability36 = 36
		Capability37 = 37
		Capability38 = 38
		Capability39 = 39
		Capability40 = 40
		Capability41 = 41
		Capability42 = 42
		Capability43 = 43
		Capability44 = 44
		Capability45 = 45
		Capability46 = 46
		Capability47 = 47
		Capability48 = 48
		Capability49 = 49
	End Enum

#End Region
End Class
End Namespace
