Public Class ScriptTests
    <Fact>
    Public Sub TextScriptLoadsIntoBursts()
        Dim sPath As String = writeTemp("show.txt", "#config language=en # type=caption" & vbLf & vbLf &
            "Hi you" & vbLf & vbLf & "; a comment" & vbLf & "Big dog" & vbLf & "on a mat" & vbLf & vbLf & "Same again" & vbLf)
        Assert.True(loadScript(sPath))
        Dim frm As frmTimecode = mainForm()
        Assert.Equal(3L, frm.myBursts.Count())
        Assert.Equal("Hi you", frm.myBursts.getIthBurst(1).clines(1))
        Assert.Equal("on a mat", frm.myBursts.getIthBurst(2).clines(2))
        Assert.Equal(3, PublicVars.dgv.Rows.Count)
    End Sub
End Class
