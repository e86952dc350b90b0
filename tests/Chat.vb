<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' Starts the program's window on a folder of its own, as the program does, and answers its message boxes.
''' </summary>
Public Module Chat
    ''' <summary>What the next dialog that opens over the window gets; by default it is closed.</summary>
    Public Answer As Action(Of Form)
    Public Shown As New List(Of String)

    Public Function NewFolder() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "chat" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Runs a test on a new thread of its own: the window's default instance, its message queue
    ''' and the Application.Exit that closing it calls all stay with that thread.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Answer = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                Dim dialogs As New Timer With {.Interval = 200}
                AddHandler dialogs.Tick, AddressOf Dialogs_Tick
                dialogs.Start()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
                dialogs.Dispose()
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Public Function Start(ByVal dir As String) As ChatClient.ChatClientForm
        Dim form As ChatClient.ChatClientForm = My.MyProject.Forms.ChatClientForm
        If form.Created Then
            form.Close()
            form = My.MyProject.Forms.ChatClientForm
        End If
        ChatClient.ChatClientForm.StartupFolder = dir & "\"
        Shown.Clear()
        form.Show()
        Threading.SynchronizationContext.SetSynchronizationContext(New ThreadContext)
        Return form
    End Function

    ''' <summary>Pumps the window's messages until the condition holds or the time is up.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition() And Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Private Sub Dialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) 
        For Each f As Form In Application.OpenForms
            If f.Modal Then
                Shown.Add(f.Text & ": " & String.Join(" ", From c As Control In f.Controls Select c.Text))
                Dim act As Action(Of Form) = If(Answer, Sub(d) d.Close())
                Answer = Nothing
                act(f)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mono's WindowsFormsSynchronizationContext posts to the first thread that made one;
    ''' the window of each test thread gets its socket events through this one instead.
    ''' </summary>
    Private Class ThreadContext
        Inherits Threading.SynchronizationContext
        Private ReadOnly target As New Control

        Public Sub New()
            target.CreateControl()
            Dim handle As IntPtr = target.Handle
        End Sub

        Public Overrides Sub Post(ByVal d As Threading.SendOrPostCallback, ByVal state As Object)
            target.BeginInvoke(d, state)
        End Sub
    End Class
End Module
