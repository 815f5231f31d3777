''' <summary>
''' The main window as the program builds it (its default instance), set up as its Load sets up
''' the grid and the globals, without Load's start-up prompts. Demo mode stays on: the licence is
''' in force in every test.
''' </summary>
Module TestSupport
    Private theForm As frmTimecode

    Public Function mainForm() As frmTimecode
        If theForm Is Nothing Then
            theForm = ccTheater.My.MyProject.Forms.frmTimecode
            Dim hWnd As IntPtr = theForm.Handle
            PublicVars.dgv = theForm.dgvGuideTrack
            PublicVars.dgv.AllowUserToAddRows = False
            PublicVars.g_parentForm = theForm
            PublicVars.g_frmMain = theForm
            PublicVars.delByMtgId = AddressOf theForm.deleteStreamByMeetingId
            PublicVars.arngWindows = [Delegate].CreateDelegate(GetType(PublicVars.subNoParamsDelegate), theForm, "arrangeWindows")
            theForm.initGlobals()
            PublicVars.readRegistryGeneral()
        End If
        Return theForm
    End Function

    ''' <summary>Shows the main window, its Load (the start-up that mainForm stands for) left out.</summary>
    Public Sub showMainForm()
        Dim frm As frmTimecode = mainForm()
        RemoveHandler frm.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), frm, "frmTimecode_Load"), EventHandler)
        frm.Show()
    End Sub

    ''' <summary>Writes text to a new file in the temp folder and returns its path.</summary>
    Public Function writeTemp(ByVal sName As String, ByVal sText As String) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "cctests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(sDir)
        Dim sPath As String = Path.Combine(sDir, sName)
        File.WriteAllText(sPath, sText)
        Return sPath
    End Function

    ''' <summary>
    ''' Sets BROWSER, the browser that xdg-open starts, to a script that records each address it
    ''' is given; returns the file it records them in.
    ''' </summary>
    Public Function recordBrowser() As String
        Dim sLog As String = writeTemp("opened.log", "")
        Dim sBrowser As String = writeTemp("browser", "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & sLog & "'" & vbLf)
        Process.Start("chmod", "+x '" & sBrowser & "'").WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", sBrowser)
        Return sLog
    End Function

    ''' <summary>Loads a script as File > Open does once the file is chosen.</summary>
    Public Function loadScript(ByVal sPath As String) As Boolean
        Dim frm As frmTimecode = mainForm()
        frm.prepareToLoadFile(sPath)
        Return frm.doLoadFile(False)
    End Function

    ''' <summary>
    ''' Runs act while a timer answers every message box that opens (a MsgBox would block the test)
    ''' with reply, or lets answer handle any other modal dialog; returns the message boxes' texts.
    ''' </summary>
    Public Function answerDialogs(ByVal reply As DialogResult, ByVal act As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal OrElse f.DialogResult <> DialogResult.None Then Continue For
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       texts.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                       f.DialogResult = reply
                                   ElseIf answer IsNot Nothing Then
                                       answer(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Waits (pumping this thread's messages) until cond holds; False after ms.</summary>
    Public Function pumpUntil(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            If cond() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < ms
        Return cond()
    End Function
End Module
