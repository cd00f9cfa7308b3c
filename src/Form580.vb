''' <summary>
''' Polls a board's voltage, temperature and fan readings on a timer, shows them in text boxes and
''' stores each value and out-of-range flags through RegWrite. Each cycle in godoit reads voltage
''' bytes by port I/O (Get580Voltages), then temperature and fan bytes through an SMBus transaction
''' (GetTemps, SendCommand), then formats them (Display580Data) and checks them against limits
''' (WriteRegValues). Timer1 triggers a cycle and is stopped while the cycle runs. Timer2 rereads
''' the stored interval and retunes Timer1. Minimizing hides the form behind NotifyIcon1.
''' </summary>
Public Class Form580

    ''' <summary>
    ''' Raw bytes filled by Get580Voltages and scaled only when Display580Data formats them.
    ''' </summary>
    Dim v1 As Long, v2 As Long, v3 As Long, v4 As Long, v5 As Long, v6 As Long, v7 As Long
    Dim vcorea As Long, vcoreb As Long
    Dim cputemp As Integer, systemp As Integer, fanspeed As Long
    Private Sub Form580_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Hides the tray icon that Form580_Resize may have shown, so it is not left in the
        ' notification area after the form closes.
        NotifyIcon1.Visible = False
    End Sub

    Private Sub Form580_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A read that throws is handled like a missing value, so the defaults block below
            ' runs.
            interval = RegRead("interval")
        Catch
            interval = Nothing
        End Try

        ' Seeds the settings when no interval is stored: the interval is Timer1's designer value
        ' in seconds, so 5000 ms would be stored as 5.
        If interval = Nothing Then
            RegWrite("interval", Timer1.Interval / 1000)
            interval = Timer1.Interval / 1000
            RegWrite("Temperature CPU °C MAX", "90")
            RegWrite("Temperature System °C MAX", "85")
            RegWrite("Voltage Core MAX", "1.50")
            RegWrite("Voltage Core MIN", "0.95")
            RegWrite("Voltage Battery MIN", "2.50")
            RegWrite("Model", model)
            RegWrite("BiosRev", Biosrev)
        End If

        TextBox12.Text = interval
        ' A start past the text end puts the caret after the last character.
        TextBox12.SelectionStart = 99

        Button2.Focus()
        Timer1.Start()
        Timer2.Start()

        ' Takes the first reading at once instead of waiting for the first Timer1 tick.
        godoit()

    End Sub

    Private Sub Get580Voltages()

        Outp(&H295, 78) 'sets the registers for the chip
        Outp(&H296, 0)
        Outp(&H295, 96)
        ' Each Inp of &H296 returns the next value in sequence, so the order of these assignments
        ' decides which variable receives which reading.
        vcorea = Inp(&H296)
        vcoreb = Inp(&H296)
        v1 = Inp(&H296)
        v2 = Inp(&H296)
        v3 = Inp(&H296)
        v4 = Inp(&H296)
        v5 = Inp(&H296)
        Outp(&H295, 78) 'sets the registers for the chip
        Outp(&H296, 5)
        Outp(&H295, 80)
        v6 = Inp(&H296)
        v7 = Inp(&H296)

    End Sub

    Private Sub Display580Data()

        ' Each raw byte is multiplied by its channel's factor: a raw 206 gives 206 × 0.016 =
        ' 3.296, shown as "3.30". For the negative rails, the "-" in the format is a literal, so a
        ' raw 35 gives 12.0575, shown as "-12.06".
        TextBox1.Text = Format(v1 * 0.016, "#.#0") '+3.3v
        TextBox2.Text = Format(v2 * 0.02672, "#.#0") '+5v
        TextBox3.Text = Format(v3 * 0.0608, "##.#0") '+12v
        TextBox4.Text = Format(v4 * 0.3445, "-##.#0") '-12v
        TextBox5.Text = Format(v5 * 0.0228, "-#.#0") '-5v
        TextBox6.Text = Format(v6 * 0.02455, "#.#0") '5vsb 
        TextBox7.Text = Format(v7 * 0.016, "#.#0") '+3.3v battery
        TextBox8.Text = Format(vcorea * 0.016, "#.#0") 'core volts

        ' Temperatures are shown as the raw byte, with no scaling.
        TextBox9.Text = cputemp
        TextBox10.Text = systemp
        ' The raw value is a period count, so a larger value means a slower fan; 160 gives 491520
        ' / 160 = 3072. A count of 0 (no fan, or a stopped one) is shown as 0 RPM.
        If fanspeed = 0 Then
            TextBox11.Text = 0
        Else
            TextBox11.Text = Math.Truncate(491520 / fanspeed)
        End If

        Button2.Focus()

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Timer1.Stop()
        Timer2.Stop()
        End
    End Sub

    Private Sub godoit()
        ' Label13 stays visible for the whole cycle. Because SendCommand calls DoEvents, it is
        ' repainted and input is handled partway through the cycle.
        Label13.Show()
        Get580Voltages()
        GetTemps()
        Display580Data()
        WriteRegValues()
        Label13.Hide()
        ' A touch on the interval box during GetTemps' DoEvents stops Timer2 and opens the keypad;
        ' the keypad restarts both timers when it closes.
        If Timer2.Enabled Then Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Stopping first keeps a slow cycle from overlapping the next tick, since each status poll
        ' sleeps 100 ms. godoit restarts the timer.
        Timer1.Stop()
        godoit()

    End Sub

    ''' <summary>
    ''' SendCommand uses offsets 0, 2, 3, 4 and 5 from this base.
    ''' </summary>
    Dim baseSMBusAddr As Integer = &H500

    Private Sub GetTemps()

        Application.DoEvents()
        ' Each call blocks until its own transaction ends, so the reads run in the order CPU,
        ' system, fan.
        cputemp = SendCommand(&H30)
        systemp = SendCommand(1)
        fanspeed = SendCommand(&H21)

    End Sub

    ''' <summary>
    ''' Waits until status bit 0 clears, then starts a byte read for command. It polls until the
    ''' status is nonzero with bit 0 clear. If bit 2 or 3 (mask &amp;HC) is then set, it repeats the
    ''' whole transaction. There is no retry limit.
    ''' </summary>
    Private Function SendCommand(ByVal command As Integer) As Integer
        Dim status As Integer
        Dim count As Integer = 0

        Do
            status = Inp(baseSMBusAddr + &H0)
            Application.DoEvents()
        Loop While (status And &H1)

        Do
            Outp(baseSMBusAddr + &H0, &HBF) ' Reset status flags.
            Outp(baseSMBusAddr + &H4, &H7B) ' Slave address, R/~W=1 (Read)
            Outp(baseSMBusAddr + &H3, command) ' Pointer Register.
            Outp(baseSMBusAddr + &H2, &H48) ' Initiate Byte Read.

            Do
                Application.DoEvents()
                System.Threading.Thread.Sleep(100) ' Wait if SMBus is busy.
                status = Inp(baseSMBusAddr + &H0)
            Loop While (status = &H0) Or (status And &H1)
        Loop While status And &HC

        Return Inp(baseSMBusAddr + &H5) 'return temp
    End Function


    Private Sub WriteRegValues()

        ' The overall flag is reset at the start of each pass, so "yes" reflects only this pass.
        ' Per-channel entries are not cleared and keep the last excursion with its time.
        RegWrite("Out of Range", "no")

        ' The label's text becomes the stored key name.
        CheckWrite(Label1.Text, TextBox1.Text, "v", 3.3, "3.3v")
        CheckWrite(Label2.Text, TextBox2.Text, "v", 5, "5")
        CheckWrite(Label3.Text, TextBox3.Text, "v", 12, "12v")
        CheckWrite(Label4.Text, TextBox4.Text, "-v", -12, "-12v")
        CheckWrite(Label5.Text, TextBox5.Text, "-v", -5, "-5v")
        CheckWrite(Label6.Text, TextBox6.Text, "v", 5, "5vsb")
        CheckWrite(Label7.Text, TextBox7.Text, "v", 3.3, "Battery")
        CheckWrite(Label8.Text, TextBox8.Text, "v", 1.07, "Core")
        CheckWrite(Label9.Text, TextBox9.Text, "t", 90, "CPU Temperature")
        CheckWrite(Label10.Text, TextBox10.Text, "t", 85, "System temperature")
        CheckWrite(Label11.Text, TextBox11.Text, "f", 2000, "Fan Speed")
        RegWrite("LastUpdate", Now)

    End Sub

    ''' <summary>
    ''' Writes the value only when it differs from the stored one. CDec throws if the text is not
    ''' numeric.
    ''' </summary>
    Private Sub CheckWrite(ByVal key As String, ByVal data As String, ByVal type As String, ByVal limit As Decimal, ByVal desc As String)

        If RegRead(key) <> data Then
            RegWrite(key, data)
        End If

        Select Case type
            Case "v"
                ' Allows a ±5% band: for a limit of 12, only 11.4 to 12.6 passes, so 12.63 is
                ' flagged.
                If (CDec(data) > limit * 1.05) Or (CDec(data) < limit * 0.95) Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "-v"
                ' For -12, values below -12.6 or above -11.4 are flagged, so -12.06 passes.
                If (CDec(data) < limit * 1.05) Or (CDec(data) > limit * 0.95) Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "t"
                ' Flags a reading equal to the limit: 90 is out of range.
                If CDec(data) >= limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "f"
                ' A fan count of 300 gives 491520 / 300 = 1638 RPM, which is flagged against 2000.
                If CDec(data) < limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
        End Select

    End Sub

    Private Sub Form580_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If WindowState = FormWindowState.Minimized Then
            NotifyIcon1.Visible = True
            Me.Visible = False
            Application.DoEvents()
        End If
    End Sub

    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        ' Only the left button restores the form.
        If e.Button = MouseButtons.Left Then
            Me.Visible = True
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            End If
            NotifyIcon1.Visible = False
        End If
        Application.DoEvents()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        interval = RegRead("interval")
        ' Converts seconds to ms, so 10 becomes 10000. Restarting only on a change avoids
        ' resetting Timer1's countdown on every Timer2 tick.
        If interval * 1000 <> Timer1.Interval Then
            Timer1.Interval = interval * 1000
            TextBox12.Text = interval
            Timer1.Stop()
            Timer1.Start()
        End If

    End Sub

    Private Sub TextBox12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox12.MouseDown
        ' Stops both timers so no reading or interval reload runs while the keypad is open.
        Timer1.Stop()
        Timer2.Stop()
        ft = 580
        FormKeyPad2.Show()
    End Sub

End Class
