''' <summary>
''' Text helpers of the chat: HTML in messages, nicknames, the program's own encoded values,
''' files, the update message and the registration key.
''' </summary>
Public Module MessageCleaner
    ''' <summary>Names that only the chat itself may carry</summary>
    Friend ReadOnly SystemNames() As String = {"Чат", "Система", "Админ", "Модератор", "Бот", "System", "Admin", "Moderator", "Bot"}

    ''' <summary>Turns line breaks and HTML entities into text</summary>
    Public Sub KillHTML(ByRef text As String)
        text = System.Text.RegularExpressions.Regex.Replace(text, "<br\s*/?>", vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        text = Net.WebUtility.HtmlDecode(text)
    End Sub

    ''' <summary>Drops every tag</summary>
    Public Sub KillHTML2(ByRef text As String)
        text = System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", "")
    End Sub

    ''' <summary>The nickname cleaned of tags and line breaks</summary>
    Public Function CleanNickname(ByVal text As String) As String
        KillHTML2(text)
        Return Replace(Replace(text, vbCr, ""), vbLf, "")
    End Function

    ''' <summary>True when the nickname is one of the chat's system names</summary>
    Public Function IsSystemName(ByVal nick As String) As Boolean
        For Each name As String In SystemNames
            If String.Compare(Trim(nick), name, True) = 0 Then Return True
        Next
        Return False
    End Function

    Public Function EncryptText(ByVal text As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(text))
    End Function

    Public Function DecryptText(ByVal text As String) As String
        Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(text))
    End Function

    Public Function ReadFileText(ByVal path As String) As String
        Return IO.File.ReadAllText(path).Trim()
    End Function

    ''' <summary>Downloads the text at <paramref name="url"/></summary>
    ''' <returns>False on any failure</returns>
    Public Function FetchMessage(ByVal url As String, ByRef text As String) As Boolean
        Try
            Dim request As Net.WebRequest = Net.WebRequest.Create(url)
            request.Timeout = 3000
            Using response As Net.WebResponse = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
                text = reader.ReadToEnd()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>A serial is UIN-owner-issued-check; it is valid when check fits the other parts</summary>
    Public Function IsValidSerial(ByVal serial As String) As Boolean
        Dim parts() As String = Split(serial, "-")
        If parts.Length <> 4 Then Return False
        Return String.Compare(parts(3), SerialCheck(parts(0) & "-" & parts(1) & "-" & parts(2)), True) = 0
    End Function

    ''' <summary>Returns the UIN of the serial and sets its owner and date of issue</summary>
    Public Function DecodeSerial(ByVal serial As String, ByRef owner As String, ByRef issued As String) As String
        Dim parts() As String = Split(serial, "-")
        owner = parts(1)
        issued = parts(2)
        Return parts(0)
    End Function

    Private Function SerialCheck(ByVal text As String) As String
        Using hasher As New Security.Cryptography.MD5CryptoServiceProvider
            Return BitConverter.ToString(hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))).Replace("-", "")
        End Using
    End Function
End Module
