' Module1.Main on BIOS images given to the DOS DEBUG stand-in; the program started as a user
' starts it, in a process of its own, driven with xdotool.
Public Class StartTests

    ' Runs Main on this image, closes the form it runs, and returns that form's class and title.
    Private Shared Function Start(ByVal image As String) As String
        BiosImage(image)
        Dim shown As String = Nothing
        ' A form's Load runs DoEvents, and so Idle, before it ends: the form is closed after it.
        Dim loaded As Boolean = False
        For Each f As Form In {Forms.Form560, Forms.Form580, Forms.Form650}
            AddHandler f.Load, Sub() loaded = True
        Next
        Dim closeForm As EventHandler = Sub(sender, e)
                                            If Not loaded Then Exit Sub
                                            For Each f As Form In Application.OpenForms
                                                shown = f.GetType().Name & ": " & f.Text
                                                f.Close()
                                                Exit For
                                            Next
                                        End Sub
        AddHandler Application.Idle, closeForm
        Try
            Main()
        Finally
            RemoveHandler Application.Idle, closeForm
        End Try
        Return shown
    End Function

    <Fact>
    Sub Main_tells_the_model_by_the_first_signature_in_its_order()
        Fresh()
        Assert.Equal("Form560: NORVORA Health Monitor 560 v1.0", Start("at NORVORA-560 Bios Rev:1.2 (row 1 ends in it)"))
        Assert.Equal({"560", "1.2"}, {model, Biosrev})
        ' The 650's signature comes first in the image, but Main looks for the 580's first.
        Assert.Equal("Form580: NORVORA Health Monitor 580 v1.0", Start("AMIBIOS-0650-0802 BIOS VJ1.05A"))
        Assert.Equal({"580", "VJ1.05"}, {model, Biosrev})
        Assert.Equal("Form560: NORVORA Health Monitor 520EX v1.0", Start("520EX V1.3"))
        Assert.Equal("1.3", Biosrev)
        Assert.Equal("Form560: NORVORA Health Monitor 520M2 v1.0", Start("520M2 BIOS R:1.04"))
        Assert.Equal("1.04", Biosrev)
        Assert.Equal("Form650: NORVORA Health Monitor 650 v1.0", Start("AMIBIOS-0650-0802"))
        Assert.Equal("0802", Biosrev)
        Assert.False(File.Exists("c:\j2temp.src") Or File.Exists("c:\j2temp.xxx"))
        ' No signature: a message box, and the program ends when it is answered, recording nothing.
        BiosImage("PLAIN PC BIOS")
        Dim program As Process = Launch("none")
        XDoTool("key --window " & XDoTool("search --sync --name ^J2Health$") & " Return")
        Assert.True(program.WaitForExit(10000))
        Assert.Equal({}, Directory.GetFileSystemEntries(program.StartInfo.WorkingDirectory))
    End Sub

    <Fact>
    Sub Stop_ends_the_program()
        Fresh()
        BiosImage("BIOS VJ1.05A")
        Dim tray As Process = Process.Start("trayer", "--edge top --align right --widthtype pixel --width 100 --heighttype pixel --height 24")
        XDoTool("search --sync --name ^panel$")
        Dim program As Process = Launch("stop")
        Try
            XDoTool("search --sync --name ""NORVORA Health Monitor 580 v1.0""")
            ' A left click on the tray icon, at the right end of the panel, restores the window.
            Dim width As String = XDoTool("getdisplaygeometry").Split(" "c)(0)
            Dim stopButton As String = ""
            For i As Integer = 1 To 20
                XDoTool("mousemove " & (CInt(width) - 12) & " 12 click 1")
                stopButton = XDoTool("search --onlyvisible --name ^Stop$")
                If stopButton <> "" Then Exit For
                Threading.Thread.Sleep(500)
            Next
            ' The window may still be placing itself when the button first shows; the click is
            ' given again until the program ends.
            For i As Integer = 1 To 20
                XDoTool("mousemove --window " & stopButton & " 20 10 click 1")
                If program.WaitForExit(500) Then Exit For
            Next
            Assert.True(program.WaitForExit(10000))
            Assert.Contains(">580<", File.ReadAllText(Path.Combine(program.StartInfo.WorkingDirectory, "LocalMachine", "software", "j2health", "values.xml")))
        Finally
            If Not program.HasExited Then program.Kill()
            tray.Kill()
        End Try
    End Sub

End Class
