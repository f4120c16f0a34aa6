Imports System.Reflection

''' <summary>
''' Builds FrmMain the way the program does, drives its controls, answers message boxes and serves
''' a copy of the stand-in site (stubs/site) on 127.0.0.1:8765, the address its page names.
''' </summary>
Module Helpers
    Public ReadOnly Site As String = Path.Combine(Path.GetTempPath(), "flashdownloader-site-" & Process.GetCurrentProcess().Id)
    Public Const Address As String = "http://127.0.0.1:8765/"
    Private Server As Process
    Private ChunkParts As Concurrent.BlockingCollection(Of String)

    ''' <summary>
    ''' Runs the application framework's own OnCreateMainForm and shows the main form it sets.
    ''' </summary>
    Function MainForm() As FrmMain
        Dim appType As Type = GetType(FrmMain).Assembly.GetType("FlashDownloader.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim form As FrmMain = appType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        form.Show()
        Pump(Function() form.Visible)
        Return form
    End Function

    ''' <summary>
    ''' Runs the message loop until the condition holds; False when it still fails after the timeout.
    ''' </summary>
    Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(5)
        Loop While watch.Elapsed.TotalSeconds < seconds
        Return False
    End Function

    ''' <summary>
    ''' Calls the protected On... method that raises an event, as the user's click does.
    ''' </summary>
    Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The form's control of that name; the designer's fields are not visible outside the program.
    ''' </summary>
    Function Find(ByVal form As Form, ByVal name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Runs the action; the first visible form of that type that it opens, such as a message box
    ''' or a dialog, is handed to the answer, which closes it.
    ''' </summary>
    Sub Answer(ByVal action As Action, ByVal typeName As String, ByVal answerIt As Action(Of Form))
        Dim watcher As New Timer With {.Interval = 50}
        AddHandler watcher.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         If f.GetType().Name = typeName AndAlso f.Visible Then
                                             watcher.Stop()
                                             answerIt(f)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        watcher.Start()
        action()
        watcher.Dispose()
    End Sub

    Function AnswerMsgBox(ByVal action As Action) As String
        Dim text As String = Nothing
        Answer(action, "MessageBoxForm", Sub(box)
                                             text = Field(box, "msgbox_text")
                                             box.Close()
                                         End Sub)
        Return text
    End Function

    ''' <summary>
    ''' A private field of Mono's own dialogs.
    ''' </summary>
    Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Serves a fresh copy of stubs/site, so a test may add or change its files.
    ''' </summary>
    Sub ServeSite()
        Dim source As String = Path.Combine(Path.GetDirectoryName(GetType(Helpers).Assembly.Location), "..", "..", "..", "..", "stubs", "site")
        Directory.CreateDirectory(Site)
        For Each f As String In Directory.GetFiles(Site)
            File.Delete(f)
        Next
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(Site, Path.GetFileName(f)))
        Next
        If Server Is Nothing Then
            Server = Process.Start(New ProcessStartInfo("python3", "-m http.server 8765 --bind 127.0.0.1 --directory """ & Site & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Server.BeginOutputReadLine()
            Server.BeginErrorReadLine()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Server.Kill()
        End If
        Pump(Function()
                 Try
                     Return New Net.WebClient().DownloadString(Address) <> ""
                 Catch
                     Return False
                 End Try
             End Function)
    End Sub
    ''' <summary>
    ''' Answers each request on 127.0.0.1:8766 in chunks with no length: it writes the parts that
    ''' the test queues, in order, and closes the connection when it takes Nothing.
    ''' </summary>
    Function ServeChunks() As Concurrent.BlockingCollection(Of String)
        If ChunkParts IsNot Nothing Then Return ChunkParts
        ChunkParts = New Concurrent.BlockingCollection(Of String)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 8766)
        listener.Start()
        Dim serve As New Threading.Thread(Sub()
                                              Do
                                                  Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                                                      client.GetStream().Read(New Byte(4095) {}, 0, 4096)
                                                      Dim part As String = "HTTP/1.1 200 OK" & vbCrLf & "Transfer-Encoding: chunked" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                                                      Do While part IsNot Nothing
                                                          client.GetStream().Write(Text.Encoding.ASCII.GetBytes(part), 0, part.Length)
                                                          part = ChunkParts.Take()
                                                      Loop
                                                  End Using
                                              Loop
                                          End Sub) With {.IsBackground = True}
        serve.Start()
        Return ChunkParts
    End Function

    Function Chunk(ByVal text As String) As String
        Return Hex(text.Length) & vbCrLf & text & vbCrLf
    End Function

    ''' <summary>
    ''' Lets "https://127.0.0.1:8765/" reach the stand-in site, which speaks plain http.
    ''' </summary>
    Class PlainHttp
        Implements Net.IWebRequestCreate
        Public Function Create(ByVal uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            Return Net.WebRequest.CreateDefault(New Uri("http" & uri.AbsoluteUri.Substring(5)))
        End Function
    End Class
End Module
