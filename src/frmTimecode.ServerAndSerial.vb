' Starts and stops the node.js text server and its tcp entrance ramp, sets up and drives the RWC
' serial port, shuts the application down, and saves and loads .cct file sets. startNodeJs kills
' every process named "node", then, when running node internally, starts textServer and tcp in two
' CmdShell instances kept in PublicVars, so that stopNodeJs can kill them later. Pauses go through
' doSleepSeconds, which keeps pumping window messages until TimerSleep ticks, so the UI stays
' live. gracefulExit runs the whole teardown in a fixed order and ends with Application.Exit.
' doLoadFileSet reads the XML that doSaveFileSet writes and replaces the shared file set only
' after every listed file opens.
Option Compare Text

Imports System.Math
Imports System.Text
Imports System.IO
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Linq
Imports System.Xml

Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any process named "node" on the machine is killed, not only ones this form started. New
    ''' servers start only when bRunNodeInternally is set, so with the flag off this just leaves no
    ''' text server running.
    ''' </summary>
    Public Sub startNodeJs()

        '---------------------------------------------------------------------------------------------------------
        'log what else is running and kill it
        'this will kill any other running node - that's what we want for now until we have a default port / pid file
        '---------------------------------------------------------------------------------------------------------
        If CheckIfNodeRunning() > 0 Then
            log("Killing external Text Server...")
            doStatus("Killing external Text Server...")
            KillRunningNodes()
        End If
        '---------------------------------------------------------------------------------------------------------

        If PublicVars.bRunNodeInternally Then

            '-----------------------------------------------------------------------------------------------------
            'start new instances of nodejs in cmd shells
            '-----------------------------------------------------------------------------------------------------
            stopNodeJs()
            Dim cmd As String = ""
            Dim nodePath As String = ""
            ' Option Compare Text makes this comparison ignore case, so "Default" or "DEFAULT"
            ' also selects the folder beside the executable.
            If PublicVars.pathToTextServer = "default" Then
                ' Plain concatenation, so this relies on BaseDirectory ending with a path
                ' separator.
                nodePath = AppDomain.CurrentDomain.BaseDirectory + "textserver"
            Else
                nodePath = PublicVars.pathToTextServer
            End If
            log("Starting Text Server at [" + nodePath + "]")
            doStatus("Starting Text Server...")
            ' Each server gets its own shell, stored in PublicVars so stopNodeJs can kill it, and
            ' the cd is sent before the node command so the script name resolves relative to
            ' nodePath.
            PublicVars.cmdShellTextServer = New CmdShell
            'cd to nodePath folder
            PublicVars.cmdShellTextServer.Write("cd " + nodePath)

            Dim defSpecialDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\" + PublicVars.appDataDir
            ' With SSL off, port 8080, route X and privateDir "default", this gives: node
            ' textServer --port=8080 --defaultRoute=X --specialDir="<AppData>\<appDataDir>". The
            ' specialDir value is wrapped in quotes so a path with spaces stays one argument;
            ' --certDir is added only when SSL is on and certDir is not "default".
            cmd = "node textServer " _
                            + "--port=" + PublicVars.nodeTextServerPort.ToString _
                            + IIf(PublicVars.bUseSsl, " --sslPort=" + PublicVars.sslPort.ToString _
                                                        + IIf(Not PublicVars.certDir = "default", " --certDir=" + PublicVars.certDir, ""), "") _
                            + " --defaultRoute=" + PublicVars.defaultRoute _
                            + " --specialDir=" + IIf(PublicVars.privateDir = "default", """" + defSpecialDir + """", """" + PublicVars.privateDir + """")
            PublicVars.cmdShellTextServer.Write(cmd)

            log("Server on localhost, port=[" + PublicVars.nodeTextServerPort.ToString + "] " + IIf(PublicVars.bUseSsl, " sslPort=[" + PublicVars.sslPort.ToString + "] certDir=[" + PublicVars.certDir + "]", "") + " pid=[" + PublicVars.cmdShellTextServer.getId.ToString + "]")

            PublicVars.cmdShellTCP = New CmdShell
            'cd to nodePath folder
            PublicVars.cmdShellTCP.Write("cd " + nodePath)

            cmd = "node tcp -p " + PublicVars.nodeTcpPort.ToString + " --textServer=http://" + PublicVars.nodeTextServerHost + ":" + PublicVars.nodeTextServerPort.ToString
            PublicVars.cmdShellTCP.Write(cmd)
            log("Entrance ramp at localhost, port=[" + PublicVars.nodeTcpPort.ToString + "]")

            doSleepSeconds(1.0)  'its annoying if this message disappears too fast

            log("TextServer started.")
            doStatus("TextServer started.")
        End If

    End Sub


    ''' <summary>
    ''' Safe to call when nothing is running, because each shell is null-checked. Only the tcp
    ''' shell's removal adds the first one-second wait. The final wait, the log entry and
    ''' disconnectStreams always happen. Both shell references are cleared, so a second call does
    ''' not kill anything again.
    ''' </summary>
    Public Sub stopNodeJs()
        If Not IsNothing(PublicVars.cmdShellTCP) Then
            PublicVars.cmdShellTCP.kill()
            PublicVars.cmdShellTCP = Nothing

            log("Stopping Text Server, please wait...")
            doStatus("Stopping Text Server, please wait...")
            doSleepSeconds(1.0) 'give node a sec to shutdown or risk an orphan process tree
        End If

        If Not IsNothing(PublicVars.cmdShellTextServer) Then
            PublicVars.cmdShellTextServer.kill()
            PublicVars.cmdShellTextServer = Nothing
        End If

        log("Text Server stopped.")
        doStatus("Text Server stopped.")
        doSleepSeconds(1.0) 'give node.js a sec to get shutdown
        '---------------------------------------------------------------------------------------------------------
        'disconnect any streams so there's no hang waiting for a reconnect
        '---------------------------------------------------------------------------------------------------------
        disconnectStreams()

    End Sub

    ''' <summary>
    ''' Also refreshes the form field nodeProcesses as a side effect. The name is matched without
    ''' the ".exe" extension.
    ''' </summary>
    Private Function CheckIfNodeRunning() As Integer 'Count of Running Processes
        nodeProcesses = Process.GetProcessesByName("node")
        Return nodeProcesses.Count
    End Function

    ''' <summary>
    ''' Process.Kill does not wait for the process to exit, so the processes may still be alive when
    ''' this returns.
    ''' </summary>
    Public Sub KillRunningNodes()
        nodeProcesses = Process.GetProcessesByName("node")
        For Each proc As Process In nodeProcesses
            proc.Kill()
        Next
    End Sub

    ''' <summary>
    ''' Busy-waits while DoEvents keeps the UI painting; other events, including ones that call this
    ''' method again, can run during the wait. Timer.Interval must be at least 1 ms, so secs must
    ''' give at least 1 ms; for example, 1.0 becomes 1000.
    ''' </summary>
    Private Sub doSleepSeconds(ByVal secs As Double)
        bTimerSleep = True
        TimerSleep.Interval = secs * 1000
        TimerSleep.Enabled = True
        Do While bTimerSleep
            Application.DoEvents()
        Loop

    End Sub


    Private Sub TimerSleep_Tick(sender As Object, e As EventArgs) Handles TimerSleep.Tick
        ' Disabling the timer on the first tick makes each doSleepSeconds wait a single interval.
        TimerSleep.Enabled = False
        bTimerSleep = False
    End Sub

    Public Sub setRWCserialParams()
        ' A port number of "3" gives PortName "COM3". PortName cannot be changed while the port is
        ' open, so this must run while SerialRWC is closed.
        SerialRWC.PortName = "COM" & PublicVars.sRwcPortNumber
        SerialRWC.BaudRate = Val(PublicVars.sRwcBaudRate)
        ' A parity string that matches none of these cases leaves the port's previous parity in
        ' place.
        Select Case PublicVars.sRwcParity.ToLower()
            Case "none"
                SerialRWC.Parity = IO.Ports.Parity.None
            Case "odd"
                SerialRWC.Parity = IO.Ports.Parity.Odd
            Case "even"
                SerialRWC.Parity = IO.Ports.Parity.Even
            Case "mark"
                SerialRWC.Parity = IO.Ports.Parity.Mark
            Case "space"
                SerialRWC.Parity = IO.Ports.Parity.Space
        End Select

        ' Val returns 0 for text that is not a number. The stop bits value maps to the StopBits
        ' enumeration by number, so 1 gives One and 2 gives Two.
        SerialRWC.DataBits = Val(PublicVars.sRwcDataBits)
        SerialRWC.StopBits = Val(PublicVars.sRwcStopBits)

    End Sub

    ''' <summary>
    ''' The wait is done in 50 ms slices with DoEvents in between. The division rounds to the
    ''' nearest even integer when assigned, so 125 ms gives 2 slices (100 ms), 175 ms gives 4 (200
    ''' ms), and anything under 25 ms gives none.
    ''' </summary>
    Private Sub ResponsiveSleep(ByRef iMilliSeconds As Integer)
        Dim iMax As Integer
        Dim intI As Integer

        iMax = iMilliSeconds / 50
        For intI = 1 To iMax
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Applies only to the RWC time source. It measures how far the current time is past the
    ''' current burst, subtracts that from a one-second advance, stores the result as the global
    ''' offset, and loads that burst's data as pending. For example, if now and the burst are both
    ''' 01:00:10:00, the difference is 00:00:00:00 and the offset becomes 00:00:01:00.
    ''' </summary>
    Public Sub computeOffsetForCurrentBurst()
        If PublicVars.g_iTimeSource = PublicVars.cctTimeSource.TIMING_SOURCE_RWC Then
            Dim secondaryBurstOffsetTc As String = "00:00:00:00"
            Dim realCurrentTc As String = "00:00:00:00"
            Dim currentBurstTc As String = "00:00:00:00"
            Dim advanceTc As String = "00:00:00:00"
            Dim offsetTc As String = "00:00:00:00"
            advanceTc = "00:00:01:00"
            ' GetTimeNow returns the raw time, not the offset time, and also refreshes
            ' g_sTimeNowEffective with the offset that was in force before this method runs.
            realCurrentTc = GetTimeNow()
            'Same as current time if no burst found
            currentBurstTc = myBursts.GetCurBurstTime()
            SubtractTC(secondaryBurstOffsetTc, realCurrentTc, currentBurstTc) 'realCurrentTc - currentBurstTim = secondaryBurstOffsetTc
            SubtractTC(offsetTc, advanceTc, secondaryBurstOffsetTc)
            PublicVars.g_sOffset = offsetTc 'This line is RWC specific - a one second advance should not be necessary for Realtime SCC streams
            PublicVars.g_sPendingData = myBursts.GetCurBurstData()
        End If

    End Sub

    ''' <summary>
    ''' Only shows the burst text in the status bar; nothing is sent to a device.
    ''' </summary>
    Private Sub sendBurst(ByVal s As String)
        doStatus(s) 'This line is for testing find only.
    End Sub

    ''' <summary>
    ''' When the search fails, False is returned and the pending time, data and preview keep their
    ''' old values. Test-caption files take the burst's text lines; every other file type takes its
    ''' raw data. Whatever compensateForBuildup leaves in the pending data is what the preview box
    ''' decodes.
    ''' </summary>
    Public Function findSpot(ByVal sWhere As String) As Boolean
        Dim bRetval As Boolean = False
        If myBursts.FindPending(sWhere) Then
            PublicVars.g_sPendingTime = myBursts.GetCurBurstTime()
            If PublicVars.g_inputFileType = PublicVars.fileType.TDS_TEST_CAPTIONS Then
                PublicVars.g_sPendingData = myBursts.GetCurBurstTextLines()
            Else
                PublicVars.g_sPendingData = myBursts.GetCurBurstData()
            End If
            compensateForBuildup(PublicVars.g_sPendingData)
            rtbNextBurst.Text = convertAndDecode(PublicVars.g_sPendingData)
            bRetval = True
        End If
        Return bRetval
    End Function

    Private Sub closeAllStreams()
        Dim i As Integer
        ' Walks from the last entry down to index 0, so the index stays valid even if closing a
        ' form removes its entry. Invoke runs each form's close on this form's thread and waits
        ' for it to finish.
        For i = lbStreams.Items.Count To 1 Step -1
            PublicVars.closeStream = AddressOf CType(lbStreams.Items(i - 1), showFormClass).theForm.closeFormFromOutsideThread
            Me.Invoke(PublicVars.closeStream)
        Next
        PublicVars.iStreamCount = 0
    End Sub

    Public Sub gracefulExit()
        Dim bShutMeDown As Boolean = isGracefullyClosing
        ' The flag is set before any teardown starts, so code that runs during the DoEvents waits
        ' below can see that shutdown is in progress.
        isGracefullyClosing = True

        Console.WriteLine("gracefulExit called")

        'Before terminating, clear the point size grid or zero the horizontal scroll count and line 16 column 1 count or whatever

        If PublicVars.i_ExitDisplayTask = PublicVars.EXITDISPTASK_STB Then
            showStartupBarker(True)
        ElseIf PublicVars.i_ExitDisplayTask = PublicVars.EXITDISPTASK_CLS Then
            DWErase()
        End If


        ' A failure to close the serial port is ignored so that the rest of shutdown still runs.
        Try
            If SerialRWC.IsOpen Then
                SerialRWC.Close()
            End If

        Catch ex As Exception

        End Try

        '--------------------------
        'Shut down nodejs TextServer attached to this CCTheater session
        '--------------------------
        stopNodeJs()

        Try
            frmEventLog.Owner = Nothing
            log("TERMINATING - CCTheater" & vbNewLine)
            ' Overwrites cctheater.log in the temp folder each time, in RTF format. Any failure
            ' here is swallowed.
            frmEventLog.rtbLog.SaveFile(Path.GetTempPath & "cctheater.log", RichTextBoxStreamType.RichText)
        Catch ex As Exception

        End Try

        writeRegistryGeneral()

        If Not IsNothing(PublicVars.g_zoomForm) Then
            PublicVars.g_zoomForm.Owner = PublicVars.g_parentForm
            PublicVars.g_zoomForm.Close()
        End If

        If Not IsNothing(frmEventLog) Then
            frmEventLog.Owner = PublicVars.g_parentForm
            frmEventLog.Close()
        End If

        PublicVars.guideStreamLocked = False
        closeAllStreams()
        ' Streams are closed last, after node has stopped and the registry has been written, and
        ' only then does the application exit.
        Application.Exit()
    End Sub

    Public Sub doSendCaption()
        Try
            ' A carriage return (&HD) ends each caption before it is queued for the RWC output;
            ' any exception from the queue is dropped, so a failed send is silent.
            qRWCout.enQ(PublicVars.g_sPendingDataDW & Chr(&HD))
        Catch
        End Try
    End Sub

    Public Sub doMessage(ByVal s As String)

        doStatus(s)

    End Sub

    Public Sub doStatus(ByVal s As String)
        sbStatus.Text = s
        ' Refresh forces an immediate repaint, so the message shows even while the UI thread stays
        ' busy in a long operation.
        ToolStripStatusBar.Refresh()

    End Sub

    Public Sub doDebug(ByVal s As String)

        If bDoDebug Then
        End If

    End Sub

    Public Function GetTimeNow() As String
        Dim sTimeNow As String = PublicVars.g_sTimeNow
        'This allows GetTimeNow to do the right thing when offset
        'Normal operation - sTimeNow remains unchanged
        'Offset operation - sTimeNowEffective delivers a time readjusted by offset
        AddTC(PublicVars.g_sTimeNowEffective, PublicVars.g_sTimeNow, PublicVars.g_sOffset)

        Return sTimeNow
    End Function

    Public Function GetTimeSystem() As String
        ' Timer is seconds since midnight as a Single. The frame count is the millisecond part
        ' scaled to 30 per second, so it stays between 0 and 29 (999 ms gives 29).
        Dim tmNow As Single = DateAndTime.Timer
        Dim hh, mm, ss, ff
        ff = Int((Int(tmNow * 1000) Mod 1000) * 30 / 1000)
        ss = Int(tmNow) 'Seconds from midnight
        mm = Int(ss / 60) 'Minutes from midnight
        hh = Int(mm / 60) 'Hours from midnight
        ss = ss Mod 60 'Seconds of this minute
        mm = mm Mod 60 'minutes of this hour

        ' Fields come out as hours (hh), minutes (mm), seconds (ss) and frames at 30 per second.
        ' For example, 3725.5 s gives "01:02:05:15".
        Return Format(hh, "00:") & Format(mm, "00:") & Format(ss, "00:") & Format(ff, "00")
    End Function

    Public Sub SerialPortSend(ByVal thestring As String)
        ' No exception handling here, so a write error on an open port reaches the caller.
        If serialIsOpen() Then
            SerialRWC.Write(thestring)
        Else
            doStatus("Open port first.")
        End If
    End Sub

    Public Function serialIsOpen() As Boolean
        Dim retval As Boolean = False

        If SerialRWC.IsOpen Then
            retval = True
        Else
            retval = False
        End If

        Return retval
    End Function

    Public Sub RWCSerialOpenPort()
        ' An open port is closed and reopened, so settings changed since it was opened take
        ' effect. Open can throw if the port is missing or busy, and that is not caught.
        If serialIsOpen() Then
            RWCSerialClosePort()
            SerialRWC.Open()
        Else
            SerialRWC.Open()
        End If
    End Sub

    Public Sub RWCSerialClosePort()
        Try
            SerialRWC.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Function doSaveFileSet() As Boolean
        Dim retval As Boolean = False
        Dim op As StreamWriter
        Dim sFileName As String
        Dim s As String

        SaveFileDialog.DefaultExt = ".cct"
        SaveFileDialog.Filter = "File set (*.cct)|*.cct|All files (*.*)|*.*"
        SaveFileDialog.InitialDirectory = PublicVars.g_sPath
        ' Only Cancel aborts; any other dialog result goes on and saves.
        If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Return False
        End If

        sFileName = SaveFileDialog.FileName
        ' Passing False overwrites an existing file. Encoding.UTF8 writes a byte-order mark at the
        ' start.
        op = New StreamWriter(sFileName, False, System.Text.Encoding.UTF8)
        s = "<fileset>" & vbNewLine
        ' The paths are escaped as XML text, so "&" or "<" in a path still reads back.
        s = s & "<main>" & Security.SecurityElement.Escape(myFiles.mainFile) & "</main>" & vbNewLine

        s = s & "<streams>" & vbNewLine
        Dim i As Integer
        ' streamFiles is a VB Collection, so its indexes run from 1 to Count.
        For i = 1 To myFiles.streamFiles.Count
            s += "<stream>" + Security.SecurityElement.Escape(myFiles.streamFiles.Item(i)) + "</stream>" + vbNewLine
        Next i
        s = s & "</streams>" & vbNewLine
        s = s & "</fileset>" & vbNewLine

        op.Write(s)
        op.Close()
        op.Close()
        op.Dispose()

        Return True

    End Function

    Private Function doLoadFileSet(ByVal sFile As String) As Boolean
        ' This local shadows the form's myFiles, so the shared file set is left untouched until
        ' every check below has passed.
        Dim myFiles As WORKING_FILES
        Dim op As StreamReader
        Dim intI As Integer

        ' EndsWith is a .NET method, so Option Compare Text does not apply; it is told to ignore
        ' case.
        If Not (sFile.Trim.EndsWith(".cct", StringComparison.OrdinalIgnoreCase)) Then
            MsgBox("[" + sFile + "] is not a recognized CCTheater file/stream set.", MsgBoxStyle.Exclamation)
            Return False
        End If

        myFiles.streamFiles = New Collection
        Try

            Dim xd As XmlDocument = New XmlDocument()
            ' With no resolver, external DTDs and entities are not fetched while loading.
            xd.XmlResolver = Nothing
            xd.Load(sFile)
            Dim fromXml_Files As XmlNodeList = xd.GetElementsByTagName("main")
            ' A file with no <main> element makes Item(0) return Nothing, and the resulting
            ' exception is reported as a bad format.
            myFiles.mainFile = fromXml_Files.Item(0).InnerText '<main>C:\streaming\c.cct</main>

            fromXml_Files = xd.GetElementsByTagName("stream")
            ' Every <stream> element anywhere in the document is taken, in document order; having
            ' none is allowed.
            For intI = 0 To fromXml_Files.Count - 1
                myFiles.streamFiles.Add(fromXml_Files.Item(intI).InnerText)
            Next intI

        Catch ex As Exception

            MsgBox("CCTheater file/stream set [" + sFile + "] is not formatted correctly.", MsgBoxStyle.Exclamation)
            Return False

        End Try

        Try
            ' Each file is opened and closed only to prove it exists and can be read. The first
            ' failure returns False before any shared state changes.
            op = New StreamReader(myFiles.mainFile, PublicVars.encUtf8)
            op.Close()
            op.Close()
            op.Dispose()
        Catch
            MsgBox("doLoadFileSet: Unable to open fileSet file [" + myFiles.mainFile + "]." & vbNewLine & vbNewLine & _
                   "Make sure some other application doesn't have it open.")
            Return False
        End Try
        For intI = 1 To myFiles.streamFiles.Count
            Try
                op = New StreamReader(myFiles.streamFiles.Item(intI).ToString, PublicVars.encUtf8)
                op.Close()
                op.Close()
                op.Dispose()
            Catch
                MsgBox("Unable to open fileSet file [" + myFiles.streamFiles.Item(intI).ToString + "]." & vbNewLine & vbNewLine & _
                       "Make sure some other application doesn't have it open.")
                Return False
            End Try
        Next

        PublicVars.myFiles.mainFile = myFiles.mainFile
        ' The existing Collection is cleared and refilled rather than replaced, so anything
        ' holding a reference to PublicVars.myFiles.streamFiles sees the new list.
        PublicVars.myFiles.streamFiles.Clear()
        For intI = 1 To myFiles.streamFiles.Count
            PublicVars.myFiles.streamFiles.Add(myFiles.streamFiles.Item(intI))
        Next intI

        'Finally, load the main file for display and control by CCTheater!
        g_sFilePath = PublicVars.myFiles.mainFile

        ' The reload runs with g_sFilePath already set to the main file. After a half-second wait,
        ' the window arrangement delegate runs on the UI thread, and then the form is activated
        ' and focus moves to the grid.
        doReloadFile()
        wait(0.5)
        Me.Invoke(arngWindows)
        Activate()
        dgv.Focus()
        Return True

    End Function


End Class
