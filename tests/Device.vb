' Test helpers: a fresh registry key and device state for each test, the program's default form
' instances, and a message pump that waits for the program's timers.
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Device
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "j2health-tests-" & Process.GetCurrentProcess().Id)
    ' The checkout, above tests/bin/Debug/net48.
    ReadOnly Top As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    Sub New()
        ' Mono keeps HKLM under this folder instead of /etc/mono/registry.
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Folder)
    End Sub

    ' Starts a test: no model read yet, no J2Health record in the registry, and a device-state
    ' file holding the sample of stubs/ with these lines after it.
    Function Fresh(ByVal ParamArray lines() As String) As String
        model = "" : Biosrev = ""
        Registry.LocalMachine.DeleteSubKeyTree("Software\J2Health", False)
        Dim state As String = Path.Combine(Folder, Guid.NewGuid().ToString() & ".txt")
        SetState(state, lines)
        Environment.SetEnvironmentVariable("J2_DEVICE_STATE", state)
        Return state
    End Function

    Sub SetState(ByVal state As String, ByVal lines() As String)
        File.WriteAllLines(state, File.ReadAllLines(Path.Combine(Top, "stubs", "device-state.txt")).Concat(lines))
    End Sub

    ' A BIOS image file holding this text, for the DOS DEBUG stand-in.
    Sub BiosImage(ByVal text As String)
        Dim image As String = Path.Combine(Folder, "bios.img")
        File.WriteAllText(image, text)
        Environment.SetEnvironmentVariable("J2_BIOS_IMAGE", image)
    End Sub

    ' Starts the program's build as a user does, in a folder of its own that is also its registry
    ' store.
    Function Launch(ByVal name As String) As Process
        Dim store As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(store)
        Dim info As New ProcessStartInfo("mono", Path.Combine(Top, "src", "bin", "Debug", "net48", "J2Health.exe"))
        info.UseShellExecute = False
        info.WorkingDirectory = store
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = store
        Return Process.Start(info)
    End Function

    Function XDoTool(ByVal arguments As String) As String
        Dim info As New ProcessStartInfo("timeout", "20 xdotool " & arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Dim p As Process = Process.Start(info)
        Dim output As String = p.StandardOutput.ReadToEnd().Trim()
        p.WaitForExit()
        Return output
    End Function

    ReadOnly Property Forms() As J2_Health.My.MyProject.MyForms
        Get
            Return J2_Health.My.MyProject.Forms
        End Get
    End Property

    ' Runs the message loop until the condition holds, or fails after the given seconds.
    Sub PumpUntil(ByVal condition As Func(Of Boolean), ByVal seconds As Integer)
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            Assert.True(DateTime.Now < deadline, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' A touch or a left click: raises the control's or the tray icon's MouseDown.
    Sub Touch(ByVal target As Object)
        target.GetType().GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(target, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub
End Module
