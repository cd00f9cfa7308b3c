' The monitor forms as Module1 runs them, on the device-state sample of stubs/ and the stand-in
' of inpout32.dll.
Imports Microsoft.Win32

Public Class MonitorTests

    Private Shared Function Texts(ByVal ParamArray boxes() As TextBox) As String()
        Return boxes.Select(Function(b) b.Text).ToArray()
    End Function

    Private Shared Function Alarm(ByVal name As String) As String
        Return RegRead("Out of Range " & name)
    End Function

    <Fact>
    Sub Form560_shows_and_records_its_readings()
        Fresh()
        ' No record yet reads as no value.
        Assert.Null(RegRead("interval"))
        model = "560" : Biosrev = "1.2"
        Dim f As Form560 = Forms.Form560
        f.Show()
        Try
            Assert.Equal({"1.50", "0.85", "3.30", "5.01", "12.03", "5.01", "45", "38"},
                         Texts(f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox7, f.TextBox8))
            Assert.Equal({"5", "100", "560", "1.2", "0.85", "45", "no"},
                         {RegRead("interval"), RegRead("Temperature CPU °C MAX"), RegRead("Model"), RegRead("BiosRev"),
                          RegRead("Voltage vcore"), RegRead("Temperature CPU °C"), RegRead("Out of Range")})
            Assert.NotNull(RegRead("LastUpdate"))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Form580_shows_and_records_its_readings()
        Fresh()
        model = "580" : Biosrev = "VJ1.05"
        Dim f As Form580 = Forms.Form580
        f.Show()
        Try
            Assert.Equal({"3.30", "5.00", "11.98", "-12.06", "-5.02", "5.01", "3.30", "1.07", "45", "38", "3072"},
                         Texts(f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox7, f.TextBox8,
                               f.TextBox9, f.TextBox10, f.TextBox11))
            Assert.Equal({"5", "0.95", "580", "VJ1.05", "-12.06", "3072", "no"},
                         {RegRead("interval"), RegRead("Voltage Core MIN"), RegRead("Model"), RegRead("BiosRev"),
                          RegRead("Voltage -12v"), RegRead("Fan Speed RPM"), RegRead("Out of Range")})
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Form650_shows_and_records_its_readings()
        Fresh()
        model = "650" : Biosrev = "0802"
        Dim f As Form650 = Forms.Form650
        f.Show()
        Try
            Assert.Equal({"45", "38", "7500", "Off", "1.048", "1.800", "5.00", "3.29", "3.29", "19.0"},
                         Texts(f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6, f.TextBox7, f.TextBox8,
                               f.TextBox9, f.TextBox10))
            ' The controller write at load.
            Assert.Equal(&HFF, CInt(f.Read_WPC8763_EC(&H2E)))
            Assert.NotEqual("Error", f.Label22.Text)
            Assert.Equal({"5", "650", "0802", "Off", "19.0", "no"},
                         {RegRead("interval"), RegRead("Model"), RegRead("BiosRev"), RegRead("Fan Speed System RPM"),
                          RegRead("Voltage Power Supply"), RegRead("Out of Range")})
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Timer2_applies_a_new_interval_and_Timer1_shows_a_changed_state()
        Dim state As String = Fresh()
        RegWrite("interval", "1")
        Dim f As Form560 = Forms.Form560
        f.Show()
        Try
            PumpUntil(Function() f.Timer1.Interval = 1000, 7)
            Assert.Equal("1", f.TextBox12.Text)
            SetState(state, {"hwm 0 29 30"})
            PumpUntil(Function() f.TextBox7.Text = "48", 3)
            Assert.Equal("48", RegRead("Temperature CPU °C"))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Minimizing_hides_into_the_tray_and_a_left_click_restores()
        Fresh()
        Dim f As Form650 = Forms.Form650
        f.Show()
        Try
            ' The form starts minimized. (Under Xvfb with no window manager nothing minimizes it
            ' again later.)
            PumpUntil(Function() Not f.Visible, 3)
            Assert.True(f.NotifyIcon1.Visible)
            Touch(f.NotifyIcon1)
            Assert.True(f.Visible)
            Assert.Equal(FormWindowState.Normal, f.WindowState)
            Assert.False(f.NotifyIcon1.Visible)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Form580_alarms_outside_each_band_and_for_a_stopped_fan()
        ' +5v at 5.26, -12v at -12.75, CPU at its limit of 90, fan at 1966 RPM; +3.3v at 3.30, -5v
        ' at -5.02 and the system at 38 stay in.
        Fresh("hwm 0 63 c5", "hwm 0 65 25", "smbus 3d 30 5a", "smbus 3d 21 fa")
        Dim f As Form580 = Forms.Form580
        f.Show()
        Try
            Assert.StartsWith("5.26  ", Alarm("5"))
            Assert.StartsWith("-12.75  ", Alarm("-12v"))
            Assert.StartsWith("90  ", Alarm("CPU Temperature"))
            Assert.StartsWith("1966  ", Alarm("Fan Speed"))
            Assert.Equal({Nothing, Nothing, Nothing}, {Alarm("3.3v"), Alarm("-5v"), Alarm("System temperature")})
            Assert.Equal("yes", RegRead("Out of Range"))
        Finally
            f.Close()
        End Try
        ' A fan count of 0 is a stopped fan: 0 RPM, out of range.
        Fresh("smbus 3d 21 0")
        f = Forms.Form580
        f.Show()
        Try
            Assert.Equal("0", f.TextBox11.Text)
            Assert.StartsWith("0  ", Alarm("Fan Speed"))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Form650_flags_a_pass_with_one_early_alarm_skips_an_Off_fan_and_shows_a_write_timeout()
        ' The CPU, first of the pass, at its limit of 100; the CPU fan's count is 0; the system fan
        ' is Off; the controller stays busy after a written byte past the 8192 polls of
        ' Write_WPC8763_EC.
        Fresh("ec b2 64", "ec b3 0", "ecbusy 2000")
        Dim f As Form650 = Forms.Form650
        f.Show()
        Try
            Assert.StartsWith("100  ", Alarm("CPU Temperature"))
            Assert.Equal("yes", RegRead("Out of Range"))
            Assert.Equal("0", f.TextBox3.Text)
            Assert.StartsWith("0  ", Alarm("Fan Speed CPU"))
            Assert.Equal("Off", f.TextBox4.Text)
            Assert.Null(Alarm("Fan Speed System"))
            Assert.Equal("Error", f.Label22.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Form560_keeps_defaults_and_unchanged_readings_and_flags_a_pass_with_one_early_alarm()
        ' A stored interval is no first run; the CPU at 95 is past its limit of 90.
        Fresh("hwm 0 29 5f")
        RegWrite("interval", "7")
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\J2Health")
        key.SetValue("Temperature CPU °C", 95)
        key.SetValue("Temperature System °C", 1)
        ' A multi-string value reads as its first item.
        key.SetValue("BiosRev", New String() {"1.2", "1.1"})
        Assert.Equal("1.2", RegRead("BiosRev"))
        Dim f As Form560 = Forms.Form560
        f.Show()
        Try
            Assert.Equal("7", f.TextBox12.Text)
            Assert.Null(RegRead("Temperature CPU °C MAX"))
            Assert.Null(RegRead("Model"))
            ' The same reading is not written again; a changed one is. (Mono drops every handle of
            ' a key when the program closes one, so the key is opened again.)
            key = Registry.LocalMachine.OpenSubKey("Software\J2Health")
            Assert.Equal(RegistryValueKind.DWord, key.GetValueKind("Temperature CPU °C"))
            Assert.Equal("38", key.GetValue("Temperature System °C"))
            Assert.StartsWith("95  ", Alarm("CPU Temperature"))
            Assert.Equal("yes", RegRead("Out of Range"))
        Finally
            f.Close()
        End Try
    End Sub

End Class
