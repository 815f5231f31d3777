Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

''' <summary>
''' The text server as the program starts it (startNodeJs: the two node programs of
''' stubs/textserver, copied beside the executable). startNodeJs kills every node it can see: these
''' tests run only inside the PID namespace that run-tests.sh makes.
''' </summary>
Public Class TextServerTests
    Implements IDisposable

    Private Const WEB As Integer = 7150
    Private Const RAMP As Integer = 7151

    Public Sub New()
        settleStreams()
        PublicVars.bRunNodeInternally = True
        ' The folder beside the executable ("default") is the test runner's here.
        PublicVars.pathToTextServer = Path.Combine(Path.GetDirectoryName(GetType(frmTimecode).Assembly.Location), "textserver")
        PublicVars.nodeTextServerHost = "localhost"
        PublicVars.nodeTextServerPort = WEB
        PublicVars.nodeTcpHost = "127.0.0.1"
        PublicVars.nodeTcpPort = RAMP
        PublicVars.bUseSsl = False
        PublicVars.g_iTimeSource = 1 ' manual: Send Caption sends
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closeStreams()
        SocketTools.SocketWrench.AcceptForTests = False
        PublicVars.bUseSsl = False
        mainForm().stopNodeJs()
    End Sub

    ''' <summary>
    ''' Node processes still running. (A node killed just before its shell can linger as a zombie,
    ''' which PID 1 of the test namespace does not reap.)
    ''' </summary>
    Private Shared Function nodes() As Integer
        Return Process.GetProcessesByName("node").Count(
            Function(p)
                Try
                    Return Not File.ReadAllText("/proc/" & p.Id & "/stat").Contains(") Z ")
                Catch ex As IOException
                    Return False
                End Try
            End Function)
    End Function

    Private Shared Function listening(ByVal port As Integer) As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Private Sub startTextServer()
        mainForm().startNodeJs()
        Assert.True(pumpUntil(Function() listening(WEB) AndAlso listening(RAMP)), "text server not listening")
    End Sub

    Private Shared Function page(ByVal sPath As String) As String
        Using wc As New WebClient With {.Encoding = Encoding.UTF8}
            Return wc.DownloadString("http://localhost:" & WEB & sPath)
        End Using
    End Function

    <Fact>
    Public Sub StartNodeJsLeavesBothProgramsListeningAndStopNodeJsNone()
        ' The text server's folder for its own files (in the user's application data by default)
        ' reaches it as one argument, a space in the path and all.
        Dim sConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim sData As String = Path.Combine(Path.GetTempPath(), "app data")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sData)
        PublicVars.privateDir = "default"
        Try
            startTextServer()
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sConfig)
        End Try
        Dim args As String() = Process.GetProcessesByName("node").Select(Function(p) File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0))).First(Function(a) a(1) = "textServer")
        Assert.Contains("--specialDir=" & sData & "\" & PublicVars.appDataDir, args)
        Assert.Equal(2, nodes())
        mainForm().stopNodeJs()
        Assert.Equal(0, nodes())
        Assert.False(listening(WEB) OrElse listening(RAMP))
    End Sub

    <Fact>
    Public Sub KillTextServerButtonLeavesNoNode()
        startTextServer()
        mainForm().setupPrefs()
        Dim p As frmPrefs = ccTheater.My.MyProject.Forms.frmPrefs
        Assert.Equal({"Are you sure you want to kill Text Server?"}, answerDialogs(DialogResult.Yes, Sub() click(p.btnKillNode)))
        Assert.True(pumpUntil(Function() nodes() = 0, 2000))
        p.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub CaptionOfAStreamShowsOnThePagesTheMenuOpens()
        Dim frm As frmTimecode = mainForm()
        ' The menu opens each page in the browser (BROWSER, which xdg-open starts), with the
        ' main window shown: the projector page then brings "CC Theater" back to the front.
        ' It is shown before the stream window's thread runs: Mono's X11 driver can hang showing a
        ' window while another thread takes its events.
        showMainForm()
        Try
            showPages(frm)
        Finally
            frm.Hide()
        End Try
    End Sub

    Private Sub showPages(ByVal frm As frmTimecode)
        startTextServer()
        SocketTools.SocketWrench.AcceptForTests = True
        Assert.True(loadScript(writeTemp("pages" & Guid.NewGuid().ToString("N") & ".txt", "#config language=en # type=caption" & vbLf & vbLf & "Hi you" & vbLf)))
        Dim s As frmThread = CType(frm.lbStreams.Items(0), showFormClass).theForm
        Assert.True(pumpUntil(Function() connected(s)), "stream not connected")
        dgv_code.dgvSetSelection(0)
        frm.doSendCurrentCaption()
        Dim sProjector As String = "/projector.html?channel=show,caption,en"
        Assert.True(pumpUntil(Function() page(sProjector).Contains(">Hi you</div>")), page(sProjector))
        Dim sLog As String = recordBrowser()
        frm.OpenMobilePageToolStripMenuItem.PerformClick()
        frm.OpenHybridPageToolStripMenuItem.PerformClick()
        frm.OpenProjectorPageToolStripMenuItem.PerformClick()
        Assert.True(pumpUntil(Function() File.ReadAllLines(sLog).Length = 3, 5000))
        Dim sWeb As String = "http://localhost:" & WEB
        ' (The three browsers run side by side, so their lines come in any order.)
        Assert.Equal({sWeb & "/hybrid", sWeb & "/mobile", sWeb & sProjector}, File.ReadAllLines(sLog).OrderBy(Function(x) x, StringComparer.Ordinal))
        For Each sAddress As String In File.ReadAllLines(sLog)
            Assert.Contains(">Hi you</div>", page(sAddress.Substring(sWeb.Length)))
        Next
        ' Clear Screen (a raw send) empties the page.
        frm.clearScreen()
        Assert.True(pumpUntil(Function() page(sProjector).Contains("<div class=""cap"" style=""""></div>")), page(sProjector))
    End Sub

    <Fact>
    Public Sub WithSslTheRampStillReachesTheTextServer()
        PublicVars.bUseSsl = True
        PublicVars.sslPort = 7152
        startTextServer()
        Using c As New TcpClient("127.0.0.1", RAMP)
            Dim b As Byte() = Encoding.UTF8.GetBytes("<login user=""tcp"" password="""" program=""show"" type=""caption"" language=""fr"" src=""""/>" &
                "<line captionStyle=""popon"" color=""White"">&lt;span&gt;Hi you&lt;/span&gt;</line>")
            c.GetStream().Write(b, 0, b.Length)
            Assert.True(pumpUntil(Function() page("/projector.html?channel=show,caption,fr").Contains(">Hi you</div>"), 3000))
        End Using
    End Sub
End Class
