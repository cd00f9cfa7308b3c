' Test helpers: a fresh registry key and device state for each test, the program's default form
' instances, and a message pump that waits for the program's timers.
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Device
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "j2health-tests-" & Process.GetCurrentProcess().Id)

    Sub New()
        ' Mono keeps HKLM under this folder instead of /etc/mono/registry.
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Folder)
    End Sub

    ' Starts a test: no J2Health record in the registry, and a device-state file with these lines.
    Function Fresh(ByVal ParamArray state() As String) As String
        Registry.LocalMachine.DeleteSubKeyTree("Hardware\Description\J2Health", False)
        Dim file As String = Path.Combine(Folder, Guid.NewGuid().ToString() & ".txt")
        SetState(file, state)
        Environment.SetEnvironmentVariable("J2_DEVICE_STATE", file)
        Return file
    End Function

    Sub SetState(ByVal file As String, ByVal state() As String)
        System.IO.File.WriteAllLines(file, state)
    End Sub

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
