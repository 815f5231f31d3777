Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Zoom mode: the Zoom window as the main window's checkbox opens it, sending to the stand-in for
''' Zoom's caption API (stubs/zoom/zoomcc.js, run with node) or to an HttpListener of the test's own.
''' </summary>
Public Class ZoomTests
    Implements IDisposable

    Private Const PORT As Integer = 7499
    Private ReadOnly sToken As String = "http://127.0.0.1:" & PORT & "/closedcaption?id=test"
    Private standIn As Process

    Public Sub New()
        mainForm()
        PublicVars.g_iTimeSource = 1 ' manual: Send Caption sends
        ' The script's own stream, let past its licence check, finds no server here and stays quiet.
        SocketTools.SocketWrench.AcceptForTests = True
        PublicVars.nodeTcpHost = "127.0.0.1"
        PublicVars.nodeTcpPort = PORT - 2
        ' The program's UI thread has this context, so a post's reply is shown on it.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mainForm().chkZoomMode.Checked = False
        PublicVars.sZoomToken = ""
        ' The script's stream, closed as File > Exit closes it.
        PublicVars.guideStreamLocked = False
        GetType(frmTimecode).GetMethod("closeAllStreams", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mainForm(), Nothing)
        pumpUntil(Function() mainForm().lbStreams.Items.Count = 0, 5000)
        SocketTools.SocketWrench.AcceptForTests = False
        If standIn IsNot Nothing AndAlso Not standIn.HasExited Then
            standIn.Kill()
            standIn.WaitForExit()
        End If
    End Sub

    Private Sub startStandIn()
        Dim sJs As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ZoomTests).Assembly.Location), "..", "..", "..", "..", "stubs", "zoom", "zoomcc.js"))
        standIn = Process.Start(New ProcessStartInfo("node", """" & sJs & """ " & PORT) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("zoomcc: listening", standIn.StandardOutput.ReadLine())
    End Sub

    ''' <summary>The captions the stand-in has kept, in the order of their numbers.</summary>
    Private Function captions() As String()
        Return New WebClient().DownloadString(sToken).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Zoom Mode checked, as the operator clicks it; returns the Zoom window.</summary>
    Private Function openZoom() As frmZoom
        ' An error in the window's Load ends the whole program under Mono.
        Dim errors As New List(Of Exception)
        Dim h As ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, h
        Try
            mainForm().chkZoomMode.Checked = True
        Finally
            RemoveHandler Application.ThreadException, h
        End Try
        Assert.Empty(errors)
        Return PublicVars.g_zoomForm
    End Function

    <Fact>
    Public Sub ThreeSendsArriveAsCaptions1To3AndTheWindowShowsTheNextNumber()
        startStandIn()
        Dim frm As frmTimecode = mainForm()
        Assert.True(loadScript(writeTemp("zoom.txt", "#config language=en # type=caption" & vbLf & vbLf &
            "Hello there." & vbLf & vbLf & "Really" & vbLf & vbLf & "Hi you" & vbLf & vbLf & "Last" & vbLf)))
        Dim z As frmZoom = openZoom()
        z.tbToken.Text = sToken ' pasted
        Assert.Equal("1", z.tbNextSeqNum.Text)

        dgv_code.dgvSetSelection(0)
        ' The second caption goes before the first has its reply; each has a number of its own.
        frm.doSendCurrentCaption()
        frm.doSendCurrentCaption()
        Assert.Equal("3", z.tbNextSeqNum.Text)
        Assert.True(pumpUntil(Function() captions().Length = 2, 5000), "no reply to sends 1 and 2")
        frm.doSendCurrentCaption()
        Assert.True(pumpUntil(Function() z.rtbResponse.Text.StartsWith("caption 3"), 5000), "no reply to send 3")
        ' Garbled by demo mode: the licence is in force.
        Assert.Equal({"1" & vbTab & "en-US" & vbTab & """Hewwo dewe.""",
                      "2" & vbTab & "en-US" & vbTab & """Weawwy""",
                      "3" & vbTab & "en-US" & vbTab & """Hi you"""}, captions())
        Assert.Equal("Hi you", z.tbLastSent.Text)
        Assert.Equal("caption 3 accepted (6 bytes)" & vbLf, z.rtbResponse.Text)
        z.btnFetchSeqNum.PerformClick()
        Assert.Equal("4", z.tbNextSeqNum.Text)
    End Sub

    <Fact>
    Public Sub EachMonologueLineIsPostedOnItsOwnSend()
        startStandIn()
        Dim frm As frmTimecode = mainForm()
        Assert.True(loadScript(writeTemp("zoommono.txt", "#config language=en # type=caption" & vbLf & vbLf &
            "#mono" & vbLf & "Hello there." & vbLf & "Hi you" & vbLf)))
        Dim z As frmZoom = openZoom()
        z.tbToken.Text = sToken
        dgv_code.dgvSetSelection(0)
        frm.doSendCurrentCaption()
        Assert.True(pumpUntil(Function() captions().Length = 1, 5000))
        frm.doSendCurrentCaption()
        Assert.True(pumpUntil(Function() captions().Length = 2, 5000))
        Assert.Equal({"1" & vbTab & "en-US" & vbTab & """Hewwo dewe.""",
                      "2" & vbTab & "en-US" & vbTab & """Hi you"""}, captions())
    End Sub

    <Fact>
    Public Sub ATokenThatIsNotAUrlShowsTheCodesMessage()
        Dim z As frmZoom = openZoom()
        z.tbToken.Text = "not a token"
        Assert.Equal("!!! Please enter a valid caption token in the token field !!!", z.lblStatus.Text)
        Assert.Equal("-1", z.tbNextSeqNum.Text)
    End Sub

    ''' <summary>A caption that cannot reach the server shows the error, and uses up its number.</summary>
    <Fact>
    Public Sub ACaptionThatCannotBePostedShowsTheError()
        Assert.True(loadScript(writeTemp("zoomerr.txt", "Hi you" & vbLf)))
        Dim z As frmZoom = openZoom()
        z.tbToken.Text = "http://127.0.0.1:" & (PORT - 1) & "/closedcaption?id=x" ' nothing listens there
        dgv_code.dgvSetSelection(0)
        mainForm().doSendCurrentCaption()
        Assert.True(pumpUntil(Function() z.rtbResponse.Text.StartsWith("Error detected:"), 5000), z.rtbResponse.Text)
        Assert.Equal("0", z.tbNextSeqNum.Text)
    End Sub

    ''' <summary>
    ''' The next number is read from ".../closedcaption/seq?..." and is one more than the reply; a blank
    ''' reply or one that is not a number gives -1 and its own message.
    ''' </summary>
    <Fact>
    Public Sub SeqReplyGivesTheNextNumberAndABlankOrNonNumberGivesMinusOne()
        Using api As New FakeZoom(PORT - 1)
            Dim z As frmZoom = openZoom()
            Dim sUrl As String = "http://127.0.0.1:" & (PORT - 1) & "/closedcaption?id=x"
            api.Replies.Enqueue("41")
            z.tbToken.Text = sUrl
            Assert.Equal("42", z.tbNextSeqNum.Text)
            Assert.Equal("", z.lblStatus.Text)
            Assert.Equal({"GET /closedcaption/seq?id=x"}, api.Requests)

            api.Replies.Enqueue(" ")
            z.btnFetchSeqNum.PerformClick()
            Assert.Equal("-1", z.tbNextSeqNum.Text)
            Assert.Equal("!!! Please enter a valid caption token in the token field !!!", z.lblStatus.Text)

            api.Replies.Enqueue("Hi you")
            z.btnFetchSeqNum.PerformClick()
            Assert.Equal("-1", z.tbNextSeqNum.Text)
            Assert.Equal("!!! The Zoom Caption API Token doesn't seem to be valid !!!", z.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TokenAndZoomModeAreKeptInTheSettings()
        Using api As New FakeZoom(PORT - 1)
            Dim sUrl As String = "http://127.0.0.1:" & (PORT - 1) & "/closedcaption?id=kept"
            api.Replies.Enqueue("6")
            openZoom().tbToken.Text = sUrl
            PublicVars.writeRegistryGeneral() ' at exit

            mainForm().chkZoomMode.Checked = False
            PublicVars.sZoomToken = ""
            PublicVars.readRegistryGeneral() ' at the next start
            Assert.True(PublicVars.bZoomMode)
            api.Replies.Enqueue("6")
            Dim z As frmZoom = openZoom()
            Assert.Equal(sUrl, z.tbToken.Text)
            Assert.Equal("7", z.tbNextSeqNum.Text)

            mainForm().chkZoomMode.Checked = False
            PublicVars.sZoomToken = ""
            PublicVars.writeRegistryGeneral()
        End Using
    End Sub

    ''' <summary>An HttpListener of the test's own: answers each request with the next queued reply.</summary>
    Private Class FakeZoom
        Implements IDisposable

        Private ReadOnly listener As New HttpListener
        Public ReadOnly Replies As New Collections.Concurrent.ConcurrentQueue(Of String)
        Public ReadOnly Requests As New List(Of String)

        Public Sub New(ByVal iPort As Integer)
            listener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
            listener.Start()
            listener.BeginGetContext(AddressOf answer, Nothing)
        End Sub

        Private Sub answer(ByVal ar As IAsyncResult)
            Dim c As HttpListenerContext
            Try
                c = listener.EndGetContext(ar)
            Catch
                Return
            End Try
            listener.BeginGetContext(AddressOf answer, Nothing)
            SyncLock Requests
                Requests.Add(c.Request.HttpMethod & " " & c.Request.RawUrl)
            End SyncLock
            Dim sReply As String = ""
            Replies.TryDequeue(sReply)
            Dim b As Byte() = Text.Encoding.UTF8.GetBytes(sReply)
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Close()
        End Sub
    End Class
End Class
