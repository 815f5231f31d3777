' Keeps a caption URL (the token), the next sequence number for it, and posts caption text to that
' URL. The sequence number comes from a GET on the token with "/closedcaption" turned into
' "/closedcaption/seq"; the reply is parsed and incremented, or -1 is kept on failure. Caption
' text comes from bursts held by g_frmMain, has its break tags normalised, and goes out through
' zoomPostCaption, which appends lang and seq to the token. Most window events hand focus back to
' g_frmMain, so typing keeps reaching its grid while this form stays open.
Imports System.Net
Imports System.IO


Public Class frmZoom

    ''' <summary>
    ''' Sequence number for the next post: set by a fetch (-1 if the fetch failed) and advanced by
    ''' one on each post attempt.
    ''' </summary>
    Dim theNextSeqNum As Integer

    Private Const WM_NCMOUSEMOVE As Long = &HA0
    Private Const WM_NCLBUTTONDOWN As Long = &HA1
    Private Const WM_NCLBUTTONUP As Long = &HA2
    Private IsMouseDown As Boolean

    ''' <summary>
    ''' A non-client left press sets IsMouseDown, and the next non-client move clears it and selects
    ''' the main form, so dragging the title bar gives focus back to the main form.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_NCLBUTTONDOWN
                Dim nHitTest As Integer
                nHitTest = m.WParam
                IsMouseDown = True
            Case WM_NCLBUTTONUP
                doStatus("Up", False)
            Case WM_NCMOUSEMOVE
                If IsMouseDown Then
                    IsMouseDown = False
                    g_frmMain.Select()
                End If
        End Select

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Alerts show in red; anything else resets the colour to black.
    ''' </summary>
    Private Sub doStatus(ByVal sval As String, Optional ByVal bAlert As Boolean = False)
        Me.lblStatus.Text = sval
        If bAlert Then
            lblStatus.ForeColor = Color.Red
        Else
            lblStatus.ForeColor = Color.Black
        End If
    End Sub

    Private Sub clearStatus()
        doStatus("", False)
    End Sub

    Private Sub frmZoom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        g_zoomForm = Me

        ' Setting the text raises tbToken_TextChanged, so a sequence number is fetched as soon as
        ' the form loads.
        Me.tbToken.Text = sZoomToken

        Me.tbToken.SelectionStart = Me.tbToken.SelectionLength
        g_frmMain.Activate()
        g_frmMain.dgvGuideTrack.Focus()
    End Sub

    Private Sub btnFetchSeqNum_Click(sender As Object, e As EventArgs) Handles btnFetchSeqNum.Click
        Dim sUrl As String
        sUrl = Me.tbToken.Text
        ' For example, ".../closedcaption?x" becomes ".../closedcaption/seq?x"; a token without
        ' "/closedcaption" is requested unchanged.
        sUrl = sUrl.Replace("/closedcaption", "/closedcaption/seq")
        Me.theNextSeqNum = Me.fetchNextSeqNum(sUrl)
        Me.tbNextSeqNum.Text = theNextSeqNum.ToString
        g_frmMain.Select()
    End Sub

    ''' <summary>
    ''' Runs on every edit, including paste and the load assignment, and each run blocks on a
    ''' network fetch.
    ''' </summary>
    Private Sub tbToken_TextChanged(sender As Object, e As EventArgs) Handles tbToken.TextChanged
        sZoomToken = tbToken.Text
        Dim sUrl As String = sZoomToken.Replace("/closedcaption", "/closedcaption/seq")
        Dim newseq As String
        newseq = Me.fetchNextSeqNum(sUrl).ToString
        Me.theNextSeqNum = newseq
        Me.tbNextSeqNum.Text = newseq
    End Sub

    ''' <summary>
    ''' Returns the server's number plus one, for example a body of "41" gives 42; returns -1 when
    ''' the request throws, the body is blank, or it is not an integer.
    ''' </summary>
    Private Function fetchNextSeqNum(ByVal mytoken As String) As Integer
        Dim wc As New WebClient
        Dim sval As String

        Try
            sval = wc.DownloadString(mytoken)
            clearStatus()
        Catch ex As Exception
            doStatus("!!! Please enter a valid caption token in the token field !!!", True)
            Return -1
        End Try

        If sval.Trim.Length = 0 Then
            doStatus("!!! Please enter a valid caption token in the token field !!!", True)
            Return -1
        End If

        ' At this point we're finally positive that we can get actual info out of the API

        Dim myseq As Integer
        Try
            myseq = Integer.Parse(sval)
            myseq += 1

        Catch ex As Exception
            doStatus("!!! The Zoom Caption API Token doesn't seem to be valid !!!", False)
            Return -1
        End Try

        Return myseq
    End Function

    ''' <summary>
    ''' The burst index is offset by one before lookup; lines that are blank after trimming are not
    ''' sent.
    ''' </summary>
    Public Sub sendZoomMonologueLine(ByVal ithBurst, ByVal jthLine)
        Dim theBurst As Burst = Nothing
        Dim sval As String = ""

        Dim iB As Integer
        Dim jL As Integer
        iB = ithBurst + 1
        jL = CInt(jthLine)
        theBurst = CType(g_frmMain.myBursts.Bursts(iB), Burst)

        If jL <= theBurst.clines.Count Then
            If theBurst.clines.Item(jthLine).ToString.Trim.Length <> 0 Then
                sval = Obfuscate.obfuscateIt(theBurst.clines.Item(jthLine).ToString)

                ' The two short break forms and CRLF all become "<br />", so the caption reaches
                ' the server with one break form.
                sval = sval.Replace("<br>", "<br />")
                sval = sval.Replace("<br/>", "<br />")
                sval = sval.Replace(vbCrLf, "<br />")

                zoomPostCaption(sval)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the burst's plain text, not its HTML.
    ''' </summary>
    Public Sub sendZoomBurst(ByVal ithBurst)
        Dim theBurst As Burst = Nothing
        Dim sval As String = ""

        Dim iB As Integer
        iB = ithBurst + 1

        theBurst = CType(g_frmMain.myBursts.Bursts(iB), Burst)
        Dim theHTML As String
        theHTML = Obfuscate.obfuscateIt(theBurst.burstHtml)
        sval = theBurst.burstPlainText

        ' The first two replacements turn every break into "<br />", so the third turns each one
        ' into a single LF.
        sval = sval.Replace("<br>", "<br />")
        sval = sval.Replace("<br/>", "<br />")
        sval = sval.Replace("<br />", vbLf)

        zoomPostCaption(sval)
    End Sub

    ''' <summary>
    ''' Every caption takes the async path; its Task is not awaited, so this returns before the post
    ''' finishes.
    ''' </summary>
    Private Sub zoomPostCaption(ByVal sval)
        Me.zoomPostCaptionAsync(sval)
    End Sub

    ''' <summary>
    ''' Builds the same URL as the async path but advances the number only after the response or
    ''' error.
    ''' </summary>
    Private Sub zoomPostCaptionSync(ByVal sval)
        Dim theString As String = CType(sval, String)

        Dim Utf8 As New System.Text.UTF8Encoding
        Dim postData() As Byte = Utf8.GetBytes(theString)
        Dim request As HttpWebRequest = WebRequest.Create(sZoomToken & "&lang=en-US&seq=" & theNextSeqNum.ToString)

        request.Method = "POST"
        request.KeepAlive = True

        request.ContentLength = postData.Length

        Dim stream As Stream = request.GetRequestStream()
        stream.Write(postData, 0, postData.Length)
        stream.Close()

        Try
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            Dim reader As New StreamReader(response.GetResponseStream)
            Dim theHTML As String
            Dim theSend As String

            theHTML = reader.ReadToEnd()
            rtbResponse.Text = theHTML

            ' Turns CR followed by a space into CRLF for display only.
            theSend = sval.replace(vbCr & " ", vbCrLf)
            tbLastSent.Text = theSend

        Catch ex As Exception
            rtbResponse.Text = "Error detected:" & vbCrLf & ex.Message
        End Try
        ' The number advances even when the request failed.
        theNextSeqNum += 1
        Me.tbNextSeqNum.Text = Me.theNextSeqNum.ToString

    End Sub

    Private Sub frmZoom_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' Moving, resizing or pasting all end by selecting the main form, so focus does not stay here.
    ''' </summary>
    Private Sub frmZoom_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        g_frmMain.Select()
    End Sub

    Private Sub frmZoom_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Space goes to the main grid instead, and suppressing it keeps it out of this form's
        ' controls.
        If e.KeyCode = Keys.Space Then
            g_frmMain.Activate()
            g_frmMain.dgvGuideTrack.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub btnPasteFromClipboard_Click(sender As Object, e As EventArgs) Handles btnPasteFromClipboard.Click
        Me.tbToken.Text = My.Computer.Clipboard.GetText

        g_frmMain.Select()
    End Sub

    Private Sub frmZoom_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        g_frmMain.Select()
    End Sub

    ''' <summary>
    ''' One client serves every post.
    ''' </summary>
    Private Shared ReadOnly client As New Net.Http.HttpClient

    ''' <summary>
    ''' The sequence number is taken, and advanced, when the post is built, so a caption sent while
    ''' another is on its way gets the next one. A failed caption still uses up a number.
    ''' </summary>
    Private Async Function zoomPostCaptionAsync(ByVal sval) As Threading.Tasks.Task
        ' CRLF becomes LF before sending, so the server gets single-character line breaks.
        Dim theString As String = CType(sval.replace(vbCrLf, vbLf), String)

        Dim cont As New Net.Http.StringContent(theString, New System.Text.UTF8Encoding)
        cont.Headers.ContentType = New System.Net.Http.Headers.MediaTypeHeaderValue("text/plain")
        ' With theNextSeqNum at 42 the path ends "&lang=en-US&seq=42" and the counter reads 43
        ' before the await.
        Dim thePath As String = sZoomToken & "&lang=en-US&seq=" & theNextSeqNum.ToString
        theNextSeqNum += 1
        Me.tbNextSeqNum.Text = Me.theNextSeqNum.ToString

        ' After the await, execution resumes on the UI thread, so the controls below can be set
        ' directly. A post that cannot reach the server fails here, and is shown as any other error.
        Try
            Using response As Net.Http.HttpResponseMessage = Await client.PostAsync(thePath, cont)
                ' A non-success status throws into the catch, so tbLastSent keeps the previously
                ' sent text.
                response.EnsureSuccessStatusCode()
                rtbResponse.Text = Await response.Content.ReadAsStringAsync
                ' Shows the caption as given, before CRLF was turned into LF.
                tbLastSent.Text = sval
            End Using

        Catch ex As Exception
            rtbResponse.Text = "Error detected:" & vbCrLf & ex.Message
        End Try

    End Function
End Class
