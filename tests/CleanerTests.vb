''' <summary>
''' Checks two MessageCleaner helpers against fixed inputs, without opening the window. The first
''' fetches text over HTTP from a local listener that answers once. The second splits a
''' dash-separated serial into its parts.
''' </summary>
Public Class CleanerTests
    <Fact> Sub UpdateMessageIsFetchedOrFails()
        Dim listener As New Net.HttpListener
        Dim port As Integer = New Random().Next(20000, 40000)
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        ' The listener answers exactly one request and is then stopped, so the second FetchMessage
        ' call to the same address cannot connect and must return False.
        Dim serve = Threading.Tasks.Task.Run(
            Sub()
                Dim context = listener.GetContext()
                Dim body() As Byte = System.Text.Encoding.UTF8.GetBytes("Вышла новая версия")
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            End Sub)
        Dim text As String = ""
        Assert.True(MessageCleaner.FetchMessage("http://127.0.0.1:" & port & "/messages/1.3", text))
        Assert.Equal("Вышла новая версия", text)
        serve.Wait()
        listener.Stop()
        Assert.False(MessageCleaner.FetchMessage("http://127.0.0.1:" & port & "/messages/1.3", text))
    End Sub

    <Fact> Sub SerialIsSplitIntoItsParts()
        Dim owner As String = "", issued As String = ""
        ' For "123456-Иван-2026-0000" the first part is the return value, and the second and third
        ' come back through the ByRef arguments; a string with only three parts fails
        ' IsValidSerial.
        Assert.Equal("123456", MessageCleaner.DecodeSerial("123456-Иван-2026-0000", owner, issued))
        Assert.Equal("Иван", owner)
        Assert.Equal("2026", issued)
        Assert.False(MessageCleaner.IsValidSerial("123456-Иван-2026"))
    End Sub
End Class
