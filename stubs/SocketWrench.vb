' Stand-in for the SocketWrench TCP component of the commercial SocketTools library, which no
' package registry serves. Own code written from its callers in src/ (frmThread and the
' AttachThread calls in frmTimecode) and not recalled from the maker's. It carries only the
' members those callers use and does the work over System.Net.Sockets.
'
' Licence: Initialize(key) stands for the library's runtime licence check, and it refuses every
' key: it returns False, and while it has not succeeded Connect, Write and WriteStream fail with
' LastErrorString set. No key, setting, date, environment variable or start option passes it.
' Only a test's own code may make it accept, by setting SocketWrench.AcceptForTests = True.
'
' Threading: every event is raised on the thread that last called AttachThread (or, before any
' call, the thread that created the object), through a hidden control made on that thread, so on
' a Windows Forms thread the handlers may touch its controls. (Mono's SynchronizationContext is
' not enough: a form run on another thread than the one that made it finds none.) A thread that
' is not a Windows Forms thread gets the events on the socket's own background thread.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace SocketTools

    Public Class SocketWrench

        ''' <summary>
        ''' For tests only: when True, Initialize accepts any key. Program code never sets it.
        ''' </summary>
        Public Shared Property AcceptForTests As Boolean = False

        ''' <summary>A non-blocking Connect has reached the host.</summary>
        Public Event OnConnect As EventHandler
        ''' <summary>The peer closed the connection or it broke. Not raised by Disconnect.</summary>
        Public Event OnDisconnect As EventHandler
        ''' <summary>Data has arrived; Read returns it. Raised again while unread data remains.</summary>
        Public Event OnRead As EventHandler
        ''' <summary>A non-blocking Connect failed; LastErrorString says why.</summary>
        Public Event OnError As EventHandler
        ''' <summary>Disconnect cancelled a Connect that was still in progress.</summary>
        Public Event OnCancel As EventHandler

        ''' <summary>One connection or connection attempt. Events of an old session are dropped.</summary>
        Private Class Session
            Public Socket As Socket
            Public Connected As Boolean
            Public Failed As Boolean
            Public Closed As Boolean
            Public Cancelled As Boolean
            Public ReadOnly ConnectDone As New ManualResetEvent(False)
            Public ReadOnly SendLock As New Object
        End Class

        Private ReadOnly m_lock As New Object
        ''' <summary>The hidden control of the thread that gets the events, or Nothing.</summary>
        Private m_target As Control = MarshalerOfThisThread()
        <ThreadStatic> Private Shared t_marshaler As Control
        Private m_initialized As Boolean
        Private m_session As Session
        Private ReadOnly m_inbox As New List(Of Byte)
        Private m_readPosted As Boolean
        Private m_keepAlive As Boolean
        Private m_lastError As String = ""

        Public Property Blocking As Boolean = True

        Public ReadOnly Property LastErrorString As String
            Get
                Return m_lastError
            End Get
        End Property

        Public Property KeepAlive As Boolean
            Get
                Return m_keepAlive
            End Get
            Set(value As Boolean)
                m_keepAlive = value
                SyncLock m_lock
                    If m_session IsNot Nothing AndAlso m_session.Connected Then ApplyKeepAlive(m_session.Socket)
                End SyncLock
            End Set
        End Property

        ''' <summary>The runtime licence check. Refuses every key (see the top of this file).</summary>
        Public Function Initialize(key As String) As Boolean
            m_initialized = AcceptForTests
            If Not m_initialized Then m_lastError = "The runtime licence key is not valid"
            Return m_initialized
        End Function

        Public Sub Uninitialize()
            Disconnect()
            m_initialized = False
        End Sub

        ''' <summary>Raise later events on the calling thread.</summary>
        Public Sub AttachThread()
            Dim target As Control = MarshalerOfThisThread()
            SyncLock m_lock
                m_target = target
            End SyncLock
        End Sub

        ''' <summary>
        ''' This thread's hidden control, made (with its window) on first use; Nothing on a thread
        ''' that is not a Windows Forms thread.
        ''' </summary>
        Private Shared Function MarshalerOfThisThread() As Control
            If t_marshaler Is Nothing OrElse t_marshaler.IsDisposed Then
                If SynchronizationContext.Current Is Nothing AndAlso Not Application.MessageLoop Then Return Nothing
                Dim c As New Control
                Dim handle As IntPtr = c.Handle
                t_marshaler = c
            End If
            Return t_marshaler
        End Function

        ''' <summary>
        ''' Starts connecting to host:port. With Blocking False it returns at once and OnConnect or
        ''' OnError follows; with Blocking True it waits and returns whether it connected. Returns
        ''' False at once if not initialised or already connected or connecting.
        ''' </summary>
        Public Function Connect(host As String, port As Integer) As Boolean
            If Not m_initialized Then
                m_lastError = "The library has not been initialized"
                Return False
            End If
            Dim s As New Session
            Dim old As Session
            SyncLock m_lock
                old = m_session
                If old IsNot Nothing AndAlso Not old.Failed AndAlso Not old.Closed Then
                    m_lastError = If(old.Connected, "The socket is already connected", "A connection is already in progress")
                    Return False
                End If
                m_session = s
                m_inbox.Clear()
                m_readPosted = False
            End SyncLock
            If old IsNot Nothing Then CloseSocket(old.Socket)
            Dim worker As New Thread(Sub() Run(s, host, port))
            worker.IsBackground = True
            worker.Start()
            If Not Blocking Then Return True
            s.ConnectDone.WaitOne()
            Return s.Connected
        End Function

        ''' <summary>Closes the connection, or cancels one in progress (raising OnCancel).</summary>
        Public Sub Disconnect()
            Dim s As Session
            Dim sock As Socket
            SyncLock m_lock
                s = m_session
                m_session = Nothing
                m_inbox.Clear()
                m_readPosted = False
                If s Is Nothing Then Return
                s.Cancelled = True
                sock = s.Socket
            End SyncLock
            CloseSocket(sock)
            If Not s.Connected AndAlso Not s.Failed Then
                s.ConnectDone.Set()
                Raise(Nothing, Sub() RaiseEvent OnCancel(Me, EventArgs.Empty))
            End If
        End Sub

        ''' <summary>Sends the first length characters of text as UTF-8. Returns the bytes sent, or -1.</summary>
        Public Function Write(text As String, length As Integer) As Integer
            If text Is Nothing Then text = ""
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(text.Substring(0, Math.Max(0, Math.Min(length, text.Length))))
            Return Write(bytes, bytes.Length)
        End Function

        ''' <summary>Sends the first length bytes of buffer. Returns the bytes sent, or -1.</summary>
        Public Function Write(buffer As Byte(), length As Integer) As Integer
            Return If(Send(buffer, length), Math.Max(0, Math.Min(length, buffer.Length)), -1)
        End Function

        ''' <summary>Sends all of the first length bytes of buffer. False on failure.</summary>
        Public Function WriteStream(buffer As Byte(), length As Integer) As Boolean
            Return Send(buffer, length)
        End Function

        ''' <summary>
        ''' Copies received bytes into buffer and returns how many: 0 when nothing is waiting, -1
        ''' when nothing is waiting and the connection is closed or absent.
        ''' </summary>
        Public Function Read(buffer As Byte()) As Integer
            Dim n As Integer
            Dim announce As Boolean
            Dim s As Session
            SyncLock m_lock
                s = m_session
                n = Math.Min(buffer.Length, m_inbox.Count)
                If n = 0 Then
                    Return If(s Is Nothing OrElse Not s.Connected OrElse s.Closed, -1, 0)
                End If
                m_inbox.CopyTo(0, buffer, 0, n)
                m_inbox.RemoveRange(0, n)
                announce = m_inbox.Count > 0 AndAlso ClaimRead()
            End SyncLock
            If announce Then RaiseRead(s)
            Return n
        End Function

        Private Function Send(buffer As Byte(), length As Integer) As Boolean
            If Not m_initialized Then
                m_lastError = "The library has not been initialized"
                Return False
            End If
            Dim s As Session
            SyncLock m_lock
                s = m_session
            End SyncLock
            If s Is Nothing OrElse Not s.Connected OrElse s.Closed Then
                m_lastError = "The socket is not connected"
                Return False
            End If
            Try
                SyncLock s.SendLock
                    ' A blocking socket's Send returns only once every byte is queued.
                    s.Socket.Send(buffer, 0, Math.Max(0, Math.Min(length, buffer.Length)), SocketFlags.None)
                End SyncLock
                Return True
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                m_lastError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>The session's background thread: connect, then receive until closed.</summary>
        Private Sub Run(s As Session, host As String, port As Integer)
            Dim sock As Socket = Nothing
            Dim failure As String = "No address found for " & host
            Try
                For Each address As IPAddress In Dns.GetHostAddresses(host)
                    SyncLock m_lock
                        If s.Cancelled Then Exit For
                        sock = New Socket(address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                        s.Socket = sock
                    End SyncLock
                    Try
                        sock.Connect(address, port)
                        Exit For
                    Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                        failure = ex.Message
                        CloseSocket(sock)
                        sock = Nothing
                    End Try
                Next
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ArgumentException
                failure = ex.Message
            End Try
            SyncLock m_lock
                If s.Cancelled Then
                    CloseSocket(sock)
                    Return
                End If
                s.Connected = sock IsNot Nothing
                s.Failed = sock Is Nothing
                If s.Connected AndAlso m_keepAlive Then ApplyKeepAlive(sock)
            End SyncLock
            s.ConnectDone.Set()
            If s.Failed Then
                m_lastError = failure
                Raise(s, Sub() RaiseEvent OnError(Me, EventArgs.Empty))
                Return
            End If
            Raise(s, Sub() RaiseEvent OnConnect(Me, EventArgs.Empty))

            Dim chunk(8191) As Byte
            Dim n As Integer
            Do
                Try
                    n = sock.Receive(chunk)
                Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                    If Not s.Cancelled Then m_lastError = ex.Message
                    n = 0
                End Try
                Dim announce As Boolean = False
                SyncLock m_lock
                    If s.Cancelled Then Return
                    If n > 0 Then
                        m_inbox.AddRange(New ArraySegment(Of Byte)(chunk, 0, n))
                        announce = ClaimRead()
                    Else
                        s.Closed = True
                    End If
                End SyncLock
                If announce Then RaiseRead(s)
            Loop While n > 0
            CloseSocket(sock)
            Raise(s, Sub() RaiseEvent OnDisconnect(Me, EventArgs.Empty))
        End Sub

        ''' <summary>True if an OnRead should be queued (none is waiting yet). Call inside m_lock.</summary>
        Private Function ClaimRead() As Boolean
            If m_readPosted Then Return False
            m_readPosted = True
            Return True
        End Function

        ''' <summary>Queues OnRead; when it runs it is skipped if Read has emptied the inbox.</summary>
        Private Sub RaiseRead(s As Session)
            Raise(s, Sub()
                         SyncLock m_lock
                             m_readPosted = False
                             If m_inbox.Count = 0 Then Return
                         End SyncLock
                         RaiseEvent OnRead(Me, EventArgs.Empty)
                     End Sub)
        End Sub

        ''' <summary>
        ''' Runs raiser on the attached thread. When s is given, the event is dropped if s is no
        ''' longer the current session by then.
        ''' </summary>
        Private Sub Raise(s As Session, raiser As Action)
            Dim target As Control
            SyncLock m_lock
                target = m_target
            End SyncLock
            Dim callback As MethodInvoker =
                Sub()
                    If s IsNot Nothing AndAlso s IsNot m_session Then Return
                    raiser()
                End Sub
            If target Is Nothing Then
                callback()
                Return
            End If
            Try
                target.BeginInvoke(callback)
            Catch ex As InvalidOperationException
                ' The attached thread's window is gone; nobody is left to tell.
            End Try
        End Sub

        Private Sub ApplyKeepAlive(sock As Socket)
            Try
                sock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, m_keepAlive)
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                m_lastError = ex.Message
            End Try
        End Sub

        Private Shared Sub CloseSocket(sock As Socket)
            If sock Is Nothing Then Return
            Try
                sock.Shutdown(SocketShutdown.Both)
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            End Try
            sock.Close()
        End Sub

    End Class

End Namespace
