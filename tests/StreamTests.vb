Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

''' <summary>
''' Stream windows (frmThread) as the main window opens them for a script. A TcpListener of the
''' test's own stands in for the text server's TCP entrance and keeps what each connection sent.
''' </summary>
Public Class StreamTests
    Implements IDisposable

    Private Const PORT As Integer = 7110
    Private ReadOnly server As New WireServer(PORT)
    ' A name of its own for each test: a script the program has read can stay open (and locked) a while.
    Private ReadOnly sScript As String = writeTemp("stream" & Guid.NewGuid().ToString("N") & ".txt", "#config language=en # type=caption" & vbLf & vbLf &
        "Hi you" & vbLf & vbLf & "Yo yo" & vbLf & vbLf & "#mono" & vbLf & "Hi you a" & vbLf & "Yo yo b" & vbLf)

    Public Sub New()
        settleStreams()
        PublicVars.nodeTcpHost = "127.0.0.1"
        PublicVars.nodeTcpPort = PORT
        PublicVars.g_iTimeSource = 1 ' manual: Send Caption sends
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closeStreams()
        SocketTools.SocketWrench.AcceptForTests = False
        server.Dispose()
    End Sub

    ''' <summary>Behind the licence check: opens the script, whose guide track gets a stream, and waits until it has logged in.</summary>
    Private Function openConnected() As frmThread
        SocketTools.SocketWrench.AcceptForTests = True
        Assert.True(loadScript(sScript))
        Assert.True(pumpUntil(Function() connected(stream(0))), "no login: " & server.Text)
        Return stream(0)
    End Function

    Private Function stream(ByVal i As Integer) As frmThread
        Return CType(mainForm().lbStreams.Items(i), showFormClass).theForm
    End Function

    <Fact>
    Public Sub StreamReceivesCaptionsAndAMonologueLineInWireFormat()
        Dim frm As frmTimecode = mainForm()
        openConnected()
        Assert.Matches("^<login user=""tcp"" password=""[^""]*"" program=""show"" type=""caption"" language=""en"" src=""""/>", server.Text)

        dgv_code.dgvSetSelection(0)
        frm.doSendCurrentCaption()
        frm.doSendCurrentCaption()
        frm.doSendCurrentCaption() ' the #mono block: its first line only
        Assert.True(pumpUntil(Function() server.Text.Contains("Hi you a")), server.Text)
        Dim lines As List(Of String) = server.Captions()
        Assert.Equal(3, lines.Count)
        ' Each caption is one <line> whose text, markup and all, is HTML-encoded.
        Assert.Matches("^<line [^>]*captionStyle=""popon""[^>]*>&lt;span style=&#39;color:White;&#39;&gt;[^<]*&gt;Hi you&lt;/span&gt;&lt;/span&gt;</line>$", lines(0))
        Assert.Matches("^<line [^>]*captionStyle=""popon""[^>]*>[^<]*&gt;Yo yo&lt;/span&gt;&lt;/span&gt;</line>$", lines(1))
        Assert.Matches("^<line captionStyle=""rollup"" [^>]*>&lt;span style=&#39;display:inline-block;&#39;&gt;[^<]*&gt;Hi you a&lt;/span&gt;&lt;/span&gt;</line>$", lines(2))
        Assert.DoesNotContain("Yo yo b", server.Text)

        ' Moving the selection repositions the stream's own script.
        frm.prevItem()
        Assert.Equal(2, burstOf(stream(0)))

        ' What the server answers shows in the stream's log.
        server.Answer("caption stored")
        Assert.True(pumpUntil(Function() CStr(stream(0).Invoke(Function() stream(0).rtbLog.Text)).Contains("caption stored")))
    End Sub

    ''' <summary>The stream's current burst (1-based).</summary>
    Private Function burstOf(ByVal f As frmThread) As Integer
        Return CType(GetType(frmThread).GetField("myBursts", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), BurstCollection).m_iCurBurst
    End Function

    <Fact>
    Public Sub ConnectDisconnectAutoReconnectAndTheLed()
        Dim s As frmThread = openConnected()
        Assert.Equal(Color.Lime, s.ledConnected.FillColor)
        Assert.Equal("Disconnect", s.btnConnect.Text)

        ' Without auto-reconnect a connection the server drops stays down, and the LED turns red.
        s.Invoke(Sub() s.chkAutoReconnect.Checked = False)
        server.DropAll()
        Assert.True(pumpUntil(Function() s.ledConnected.FillColor = Color.Red))
        Assert.Equal("Connect", s.btnConnect.Text)
        ' A read that finds the connection gone (-1) is no error.
        GetType(frmThread).GetMethod("tcpOut_OnRead", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, {s.tcpOut, EventArgs.Empty})
        pumpUntil(Function() False, 2500)
        Assert.Equal(1, server.Count)

        ' Connect logs in again.
        s.Invoke(Sub() s.btnConnect.PerformClick())
        Assert.True(pumpUntil(Function() server.Count = 2 AndAlso server.Text(1).Contains("setPrivateDir")))
        Assert.Equal(Color.Lime, s.ledConnected.FillColor)

        ' With auto-reconnect, Disconnect closes the connection and it comes back by itself.
        s.Invoke(Sub() s.chkAutoReconnect.Checked = True)
        s.Invoke(Sub() s.btnConnect.PerformClick())
        Assert.Equal(Color.Red, s.ledConnected.FillColor)
        Assert.Equal("Connect", s.btnConnect.Text)
        Assert.True(pumpUntil(Function() server.Text(1).EndsWith(ChrW(0))))
        Assert.True(pumpUntil(Function() server.Count = 3 AndAlso server.Text(2).Contains("<login ")))
    End Sub

    <Fact>
    Public Sub DroppedFileAddsAStreamThatArrangeDisconnectAllAndDelHandle()
        Dim frm As frmTimecode = mainForm()
        openConnected()
        Dim sEs As String = writeTemp("es" & Guid.NewGuid().ToString("N") & ".txt", "#config language=es # type=caption" & vbLf & vbLf & "Hola" & vbLf)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.lbStreams,
            {New DragEventArgs(New DataObject(DataFormats.FileDrop, {sEs}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
        Assert.Equal(2, frm.lbStreams.Items.Count)
        Assert.True(pumpUntil(Function() server.Count = 2 AndAlso server.Text(1).Contains("setPrivateDir")))
        Assert.Contains("language=""es""", server.Text(1))

        ' Arrange Windows cascades the stream windows under the main window.
        stream(1).Invoke(Sub() stream(1).Location = New Point(0, 0))
        frm.ArrangeWindowsToolStripMenuItem.PerformClick()
        Dim pt As New Point(frm.Left + 5 + 25, frm.Top + frm.Height + 5 + 25)
        Assert.True(pumpUntil(Function() stream(1).Location = pt), stream(1).Location.ToString())

        ' Disconnect all (stopping the text server does it) closes every connection.
        For Each f As frmThread In {stream(0), stream(1)}
            f.Invoke(Sub() f.chkAutoReconnect.Checked = False)
        Next
        frm.stopNodeJs()
        Assert.True(pumpUntil(Function() server.Text(0).EndsWith(ChrW(0)) AndAlso server.Text(1).EndsWith(ChrW(0))), "disconnect all")

        ' Del closes the selected stream, and has done so when it returns (closes from the main
        ' window must not overlap: each takes its stream off the list); the guide track's stays.
        frm.lbStreams.SelectedIndex = 1
        click(frm.btnDeleteStream)
        Assert.Equal(1, frm.lbStreams.Items.Count)
        frm.lbStreams.SelectedIndex = 0
        Assert.Equal({"Guide Track stream CANNOT be removed."}, answerDialogs(DialogResult.OK, Sub() click(frm.btnDeleteStream)))
        Assert.Equal(1, frm.lbStreams.Items.Count)
    End Sub

    <Fact>
    Public Sub ClearScreenSendsTheRawBurstUrlEncoded()
        openConnected()
        mainForm().clearScreen()
        Assert.True(pumpUntil(Function() server.Text.EndsWith("</line>%3Cbr+%2F%3E")), server.Text)
    End Sub

    <Fact>
    Public Sub RefusedLicenceClosesTheStreamAndTheMainWindowGoesOn()
        Dim frm As frmTimecode = mainForm()
        Dim texts As List(Of String) = answerDialogs(DialogResult.OK,
            Sub()
                Assert.True(loadScript(sScript))
                Assert.True(pumpUntil(Function() frm.lbStreams.Items.Count = 0))
            End Sub)
        Assert.Equal(1, texts.IndexOf("Socket Wrench TCP/IP object not properly installed.") - texts.IndexOf("Unable to initialize SocketWrench tcpOut with key"))
        Assert.Equal(0, server.Count)

        ' Send and navigate go on.
        dgv_code.dgvSetSelection(0)
        frm.doSendCurrentCaption()
        Assert.Equal("Hi you", frm.rtbCurrentText.Text)
        Assert.Equal(1, PublicVars.dgv.CurrentRow.Index)
        frm.nextItem()
        Assert.Equal(2, PublicVars.dgv.CurrentRow.Index)

        ' Mono keeps a window closed inside its Load among the open forms, and Application.Exit
        ' raises its FormClosing again.
        For Each f As frmThread In Application.OpenForms.OfType(Of frmThread).Where(Function(x) x.IsDisposed).ToList()
            GetType(Form).GetMethod("OnFormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)})
        Next
    End Sub
End Class

Friend Module StreamSupport
    ''' <summary>Clicks a button of the main window (which the tests do not show, so PerformClick would not).</summary>
    Public Sub click(ByVal b As Button)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    ''' <summary>Whether a stream window has logged in and sent its setup commands (it sends captions only then).</summary>
    Public Function connected(ByVal f As frmThread) As Boolean
        Return CBool(GetType(frmThread).GetField("bConnectedOut", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>
    ''' Answers, as a user would, the licence messages of stream windows that other tests left
    ''' waiting (a window still in its Load cannot be closed), until those windows have closed.
    ''' </summary>
    Public Sub settleStreams()
        Dim frm As frmTimecode = mainForm()
        answerDialogs(DialogResult.OK, Sub() pumpUntil(Function() frm.lbStreams.Items.Count = 0, 3000))
    End Sub

    ''' <summary>Closes every stream window as loading a script or exiting does.</summary>
    Public Sub closeStreams()
        Dim frm As frmTimecode = mainForm()
        Dim threads As List(Of Thread) = frm.lbStreams.Items.Cast(Of showFormClass).Select(Function(s) s.theThread).ToList()
        PublicVars.guideStreamLocked = False
        GetType(frmTimecode).GetMethod("closeAllStreams", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
        For Each t As Thread In threads
            t.Join(2000)
        Next
    End Sub
End Module

''' <summary>A TCP server on 127.0.0.1 that keeps, per connection, the text it received.</summary>
Friend Class WireServer
    Implements IDisposable

    Private ReadOnly listener As TcpListener
    Private ReadOnly clients As New List(Of TcpClient)
    Private ReadOnly texts As New List(Of StringBuilder)

    Public Sub New(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Loopback, port)
        ' The connections this side closes linger in TIME_WAIT on the port.
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim t As New Thread(AddressOf acceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub acceptLoop()
        Do
            Dim c As TcpClient
            Try
                c = listener.AcceptTcpClient()
            Catch ex As Exception
                Return
            End Try
            Dim sb As New StringBuilder
            SyncLock texts
                clients.Add(c)
                texts.Add(sb)
            End SyncLock
            Dim t As New Thread(Sub() readLoop(c, sb)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub readLoop(ByVal c As TcpClient, ByVal sb As StringBuilder)
        Dim dec As Decoder = Encoding.UTF8.GetDecoder()
        Dim buf(4095) As Byte
        Dim chars(4095) As Char
        Try
            Dim s As NetworkStream = c.GetStream()
            Do
                Dim n As Integer = s.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                Dim k As Integer = dec.GetChars(buf, 0, n, chars, 0)
                SyncLock texts
                    sb.Append(chars, 0, k)
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
        SyncLock texts
            sb.Append(ChrW(0)) ' marks the end of this connection
        End SyncLock
    End Sub

    ''' <summary>Connections accepted so far.</summary>
    Public ReadOnly Property Count As Integer
        Get
            SyncLock texts
                Return texts.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>What connection i (or, by default, every connection in turn) sent; a closed one ends with Chr(0).</summary>
    Public Function Text(Optional ByVal i As Integer = -1) As String
        SyncLock texts
            If i >= 0 Then Return texts(i).ToString()
            Return String.Concat(texts.Select(Function(sb) sb.ToString()))
        End SyncLock
    End Function

    ''' <summary>The caption lines (not the server commands) received.</summary>
    Public Function Captions() As List(Of String)
        Return RegularExpressions.Regex.Matches(Text(), "<line (?![^>]*serverCommand)[^>]*>.*?</line>").Cast(Of RegularExpressions.Match).Select(Function(m) m.Value).ToList()
    End Function

    ''' <summary>Writes s to every connection.</summary>
    Public Sub Answer(ByVal s As String)
        Dim b As Byte() = Encoding.UTF8.GetBytes(s)
        SyncLock texts
            For Each c As TcpClient In clients
                c.GetStream().Write(b, 0, b.Length)
            Next
        End SyncLock
    End Sub

    ''' <summary>Closes every connection from the server's side.</summary>
    Public Sub DropAll()
        SyncLock texts
            For Each c As TcpClient In clients
                c.Close()
            Next
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        DropAll()
    End Sub
End Class
