Public Class Form560
    ''' <summary>
    ''' Raw register bytes from the last GetData pass. DisplayData scales the voltage readings into
    ''' the text boxes and shows the two temperatures unscaled.
    ''' </summary>
    Private vin0 As Long
    Private vin1 As Long
    Private vin2 As Long
    Private vin3 As Long
    Private vin4 As Long
    Private vin7 As Long
    Private temp1 As Long
    Private temp2 As Long

    Private Sub Form560_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The unlock sequence runs once, before the first GetData. The port reads depend on it
        ' having been done.
        Unlock()
        Try
            ' A missing or unreadable registry value falls back to 0, which counts as a first run.
            interval = RegRead("interval")
        Catch
            interval = 0
        End Try
        If interval = 0 Then
            ' Timer1.Interval is in milliseconds and the registry holds seconds, so 5000 ms is
            ' stored as 5. The threshold, model and BIOS values are seeded only on this first run.
            RegWrite("interval", Timer1.Interval / 1000)
            interval = Timer1.Interval / 1000
            'thres CPU Temp Max Threshold
            RegWrite("Temperature CPU °C MAX", "100")
            'thres System Temp Max Threshold
            RegWrite("Temperature System °C MAX", "85")
            RegWrite("Model", model)
            RegWrite("BiosRev", Biosrev)
        End If
        TextBox12.Text = interval
        ' A start index past the end places the caret after the last character.
        TextBox12.SelectionStart = 99
        Timer1.Start()
        Timer2.Start()
        Button2.Focus()
        ' Takes a reading straight away instead of waiting for the first Timer1 tick.
        Call godoit()
    End Sub

    Private Sub Form560_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Hides the tray icon so it does not stay in the tray after the form closes.
        NotifyIcon1.Visible = False
    End Sub

    Private Sub GetData()
        ' Port &H2E takes a register index and &H2F reads or writes that register's value. Each
        ' Inp(&H2F) therefore returns the register selected by the Outp(&H2E, ...) just before it.
        Outp(&H2E, 7) : Outp(&H2F, &H4)       ' Get Base Address
        Outp(&H2E, &H60)                      '            high byte 
        ' The base address is built as high byte * 256 + low byte, so high &H02 and low &H90 give
        ' &H290.
        Dim BaseAddr As Short = Inp(&H2F) * 256
        Outp(&H2E, &H61)                      '            low byte Base 0x290, Reg 0x20, tempin1
        BaseAddr = BaseAddr + Inp(&H2F)
        vin0 = ReadMonitorRegister(BaseAddr, &H20)
        vin1 = ReadMonitorRegister(BaseAddr, &H21)
        vin2 = ReadMonitorRegister(BaseAddr, &H22)
        vin3 = ReadMonitorRegister(BaseAddr, &H23)
        vin4 = ReadMonitorRegister(BaseAddr, &H24)
        vin7 = ReadMonitorRegister(BaseAddr, &H27)
        temp1 = ReadMonitorRegister(BaseAddr, &H29)
        temp2 = ReadMonitorRegister(BaseAddr, &H2A)

    End Sub

    Private Function ReadMonitorRegister(ByVal addr As Object, ByVal reg As Object) As Long      'get device temperature and fan rpm
        ' The index goes to base+5 and the value is read from base+6, so with base &H290 it writes
        ' to &H295 and reads &H296.
        Outp(addr + 5, reg) : Return Inp(addr + 6)
    End Function

    Private Sub Unlock()
        ' The entry bytes must go out in this order to the index port before any configuration
        ' register at &H2F can be reached.
        Outp(&H2E, &H87) : Outp(&H2E, &H1) : Outp(&H2E, &H55) : Outp(&H2E, &H55)   'configuration mode enter mode
        Outp(&H2E, &H22) : System.Threading.Thread.Sleep(100) : Outp(&H2F, Inp(&H2F) Or &H80)           ' set LDN/CRx22 disable debzselx
        Outp(&H2E, &H7) : Outp(&H2F, &H7)          'select LDN  7  (gpio)
        Outp(&H2E, &H27) : Outp(&H2F, Inp(&H2F) Or &HF)           ' disable lock? for 0x87 init - Gpio eq
        Outp(&H2E, &HBA) : Outp(&H2F, Inp(&H2F) Or &HF)           'unlock for 0x87
        Outp(&H2E, &HC2) : Outp(&H2F, Inp(&H2F) Or &HF)           ' unlock for 0x87
    End Sub

    Private Sub Form560_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Minimizing moves the form to the tray icon. A left click on the icon brings it back.
        If Me.WindowState = FormWindowState.Minimized Then
            NotifyIcon1.Visible = True
            Me.Visible = False
            Application.DoEvents()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Both timers are stopped before End ends the process.
        Timer1.Stop()
        Timer2.Stop()
        End
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping here keeps ticks from piling up during the slow read. godoit restarts Timer1
        ' when it finishes.
        Timer1.Stop()
        Call godoit()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The interval is read back from the registry each tick, so a value written there
        ' elsewhere, for example by the keypad, takes effect here.
        interval = RegRead("interval")
        If interval * 1000 = Timer1.Interval Then
        Else
            ' Restarting Timer1 makes the new period count from now.
            Timer1.Interval = interval * 1000
            TextBox12.Text = interval
            Timer1.Stop()
            Timer1.Start()
        End If
    End Sub

    Private Sub TextBox12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox12.MouseDown
        ' Both timers stay stopped while the keypad is open, so no reading runs during an edit.
        Timer1.Stop()
        Timer2.Stop()
        My.Forms.FormKeyPad2.Show()
    End Sub

    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Visible = True
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            NotifyIcon1.Visible = False
        End If
        Button2.Focus()
        Application.DoEvents()
    End Sub
    Private Sub godoit()
        Label13.Show()
        ' DoEvents paints Label13 before the blocking sleep and port reads.
        Application.DoEvents()
        System.Threading.Thread.Sleep(500)
        Call GetData()               'get device temperature
        Call DisplayData()       'display temperatures and fan speeds
        Application.DoEvents()
        Call WriteRegValues()    'write temp and fan limits to registry
        Label13.Hide()
        ' A touch on the interval box during DoEvents stops Timer2 and opens the keypad; the keypad
        ' restarts both timers when it closes.
        If Timer2.Enabled Then Timer1.Start()
    End Sub

    Private Sub DisplayData()
        ' Each raw byte is multiplied by its step size. A raw 200 gives 200 * 0.016 = 3.2, shown
        ' as "3.20".
        TextBox1.Text = Format((vin0 * 0.016), "#.#0")
        TextBox2.Text = Format((vin1 * 0.016), "0.#0")
        TextBox3.Text = Format((vin2 * 0.016), "#.#0")
        TextBox4.Text = Format((vin3 * 0.0268), "#.#0")
        ' A raw 188 gives 188 * 0.064 = 12.032, shown as "12.03".
        TextBox5.Text = Format((vin4 * 0.064), "##.#0")
        TextBox6.Text = Format((vin7 * 0.0268), "#.#0")
        ' Temperatures are shown as the raw register value with no scaling.
        TextBox7.Text = Format(temp1, "")
        TextBox8.Text = Format(temp2, "")
        Button2.Focus()
    End Sub

    Private Sub WriteRegValues()
        ' The flag is cleared at the start of every pass, and any failing check sets it back to
        ' "yes". It therefore reflects only the latest pass.
        RegWrite("Out of Range", "no")
        ' Each label's text is used as the registry key for its reading.
        CheckWrite(Label1.Text, TextBox1.Text, "v", 1.5D, "1.5v")          'type v
        CheckWrite(Label2.Text, TextBox2.Text, "v", 0.85D, "vcore")       'type v
        CheckWrite(Label3.Text, TextBox3.Text, "v", 3.3D, "3.3v")         'type v
        CheckWrite(Label4.Text, TextBox4.Text, "v", 5, "+5v")            'type v
        CheckWrite(Label5.Text, TextBox5.Text, "v", 12, "+12v")          'type v
        CheckWrite(Label6.Text, TextBox6.Text, "v", 5, "5vsb")           'type v
        CheckWrite(Label7.Text, TextBox7.Text, "t", 90, "CPU Temperature")          'type t
        CheckWrite(Label8.Text, TextBox8.Text, "t", 85, "System temperature")       'type t
        RegWrite("LastUpdate", Now)
    End Sub

    Private Sub CheckWrite(ByVal key As String, ByVal data As String, ByVal type As String, _
        ByVal limit As Decimal, ByVal desc As String)
        ' The value is written only when it differs from what is already stored.
        If RegRead(key) <> data Then
            RegWrite(key, data)
        End If
        Select Case type
            Case "v"                         'regular voltage type
                ' The reading is flagged when it falls outside ±5% of the limit. For a 12 V limit
                ' the allowed range is 11.4 to 12.6.
                If CDec(data) > limit * 1.05 Or CDec(data) < limit * 0.95 Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "-v"                        'negative voltage type -12
                ' The comparisons are reversed because the limit is negative. For -12 the allowed
                ' range is -12.6 to -11.4.
                If CDec(data) < limit * 1.05 Or CDec(data) > limit * 0.95 Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "t"                         'temperature type
                ' A temperature is flagged when it reaches the limit, so 90 is flagged against a
                ' limit of 90.
                If CDec(data) >= limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "f"                         'fan speed type
                ' A fan speed is flagged only when it is below its minimum.
                If CDec(data) < limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
        End Select
    End Sub

End Class
