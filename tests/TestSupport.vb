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
            PublicVars.dgv = theForm.someDgv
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

    ''' <summary>Writes text to a new file in the temp folder and returns its path.</summary>
    Public Function writeTemp(ByVal sName As String, ByVal sText As String) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "cctests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(sDir)
        Dim sPath As String = Path.Combine(sDir, sName)
        File.WriteAllText(sPath, sText)
        Return sPath
    End Function

    ''' <summary>Loads a script as File > Open does once the file is chosen.</summary>
    Public Function loadScript(ByVal sPath As String) As Boolean
        Dim frm As frmTimecode = mainForm()
        frm.prepareToLoadFile(sPath)
        Return frm.doLoadFile(False)
    End Function
End Module
