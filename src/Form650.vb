''' <summary>
''' Polls an embedded controller through I/O ports 0x62 and 0x66 for temperatures, fan readings and
''' voltages, shows them in text boxes, and stores them through RegWrite with out-of-range flags.
''' Timer1 calls GoDoIt, which reads each register with Read_WPC8763_EC and converts the raw bytes.
''' WriteRegValues and CheckWrite then store and check the readings before both timers restart.
''' Timer2 rereads the stored interval so that a changed setting reschedules Timer1. Load seeds
''' defaults when no interval is stored, and other handlers cover tray minimize and restore, exit,
''' and a WMI printer dump.
''' </summary>
Public Class Form650
    Private Enum PrinterStatus
        PrinterIdle = &H3
        PrinterPrinting = &H4
        PrinterWarmingUp = &H5
    End Enum

    Private Sub Form650_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' An exception from RegRead is treated the same as a stored interval of 0.
            interval = RegRead("interval")
        Catch
            interval = 0
        End Try

        ' With no interval stored, Timer1's designer period is converted from milliseconds to
        ' seconds (2000 becomes 2) and saved with the default limits. CheckWrite is passed literal
        ' limits, not these stored strings.
        If interval = 0 Then
            RegWrite("interval", Timer1.Interval / 1000)
            interval = Timer1.Interval / 1000
            RegWrite("Temperature CPU °C MAX", "100")
            RegWrite("Temperature System °C MAX", "85")
            RegWrite("Model", model)
            RegWrite("BiosRev", Biosrev)

        End If


        TextBox12.Text = interval
        ' A start past the text length places the caret at the end.
        TextBox12.SelectionStart = 99
        GoDoIt()
        Timer1.Start()

        Write_WPC8763_EC(&H2E, &HFF)

        Button2.Focus()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Sends read command 0x80 to port 0x66 and waits for status bit 1 to clear before writing the
    ''' index to port 0x62. It then waits for status bit 0 and reads the data from 0x62. If either
    ''' wait runs out, the function returns the Byte default of 0.
    ''' </summary>
    Function Read_WPC8763_EC(ByVal index As Byte) As Byte
        Outp(&H66, &H80)
        For I As Integer = 0 To 8912
            If (Inp(&H66) And &H2) = 0 Then
                GoTo SendIndex
            End If
        Next
        Exit Function
SendIndex:
        Outp(&H62, index)
        For I As Integer = 0 To 8912
            If (Inp(&H66) And &H1) = &H1 Then
                Read_WPC8763_EC = Inp(&H62)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Command 0x81, then the index and then the data, each written only after status bit 1 clears.
    ''' If the controller does not take the data within 8192 polls, Label22 shows "Error". The
    ''' return value is never assigned, so it is always 0.
    ''' </summary>
    Function Write_WPC8763_EC(ByVal index As Byte, ByVal data As Byte) As Byte
        Dim x As Integer
        Dim y As Integer
        Outp(&H66, &H81)
        For x = 0 To 8192
            If (Inp(&H66) And &H2) = 0 Then
                Outp(&H62, index)
                GoTo SendData
            End If
        Next
        Exit Function
SendData:
        For x = 0 To 8192
            If (Inp(&H66) And &H2) = 0 Then
                Outp(&H62, data)
                GoTo WaitReady
            End If
        Next
        Exit Function
WaitReady:

        While ((Inp(&H66) And &H2) <> 0)
            y = y + 1
            If y = 8192 Then
                Label22.Text = "Error"
                Exit While
            End If
        End While

    End Function

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Timer1 stops while reading and GoDoIt restarts it, so the next tick is timed from the end
        ' of this poll. Timer2 runs on, so the stored interval is still read.
        Timer1.Stop()
        GoDoIt()
    End Sub

    ''' <summary>
    ''' The stored value is in seconds and Timer1.Interval is in milliseconds. A stored 5 against
    ''' 2000 sets 5000 and restarts Timer1, so the new period counts from this tick.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        interval = RegRead("interval")
        If interval * 1000 <> Timer1.Interval Then
            Timer1.Interval = interval * 1000
            TextBox12.Text = interval
            Timer1.Stop()
            Timer1.Start()
        End If

    End Sub

    ''' <summary>
    ''' Label13 is visible only while the registers are read and the screen is updated.
    ''' </summary>
    Private Sub GoDoIt()
        Label13.Show()
        TextBox1.Text = Read_WPC8763_EC(178)
        TextBox2.Text = Read_WPC8763_EC(180)
        ' Each raw step is 0.008, so raw 131 shows as 1.048.
        TextBox5.Text = Format(CDec(Read_WPC8763_EC(176) * 0.008), "#.##0")
        TextBox6.Text = Format(CDec(Read_WPC8763_EC(177) * 0.008), "#.##0")
        ' Each step is 3.3/256 V. The ×2 and ×11 factors scale TextBox7 and TextBox10, so raw 128
        ' in TextBox7 gives 3.30, and raw 134 in TextBox10 gives about 19.0.
        TextBox7.Text = Format(CDec(Read_WPC8763_EC(160) * 3.3 / &H100) * 2, "#.#0")
        TextBox8.Text = Format(CDec(Read_WPC8763_EC(161) * 3.3 / &H100), "#.#0")
        TextBox9.Text = Format(CDec(Read_WPC8763_EC(162) * 3.3 / &H100), "#.#0")
        TextBox10.Text = Format(CDec(Read_WPC8763_EC(163) * 3.3 / &H100) * 11, "##.0")

        ' &HFF is shown as "Off", and 0 (a stopped fan, or a read that timed out) as 0 RPM.
        ' Otherwise RPM = 1350000 / (2 × raw), so raw 90 gives 7500. Each fan is read once.
        Dim fan As Byte = Read_WPC8763_EC(179)
        If fan = &HFF Then
            TextBox3.Text = "Off"
        ElseIf fan = 0 Then
            TextBox3.Text = 0
        Else
            TextBox3.Text = Format(1350000 / (fan * 2), "0")
        End If

        fan = Read_WPC8763_EC(181)
        If fan = &HFF Then
            TextBox4.Text = "Off"
        ElseIf fan = 0 Then
            TextBox4.Text = 0
        Else
            TextBox4.Text = Format(1350000 / (fan * 2), "0")
        End If

        ' This must follow the text-box updates, because WriteRegValues reads its values back from
        ' the boxes.
        WriteRegValues()
        Label13.Hide()
        Timer1.Start()
        Timer2.Start()
        Button2.Focus()
    End Sub

    ''' <summary>
    ''' "Out of Range" is reset to "no" on each pass, and any failed check sets it to "yes", so it
    ''' reflects only the current pass. Per-item "Out of Range &lt;desc&gt;" entries written on
    ''' earlier passes are left in place.
    ''' </summary>
    Private Sub WriteRegValues()

        RegWrite("Out of Range", "no")
        CheckWrite(Label1.Text, TextBox1.Text, "t", 100, "CPU Temperature")
        CheckWrite(Label2.Text, TextBox2.Text, "t", 85, "System temperature")
        CheckWrite(Label3.Text, TextBox3.Text, "f", 6000, "Fan Speed CPU")
        CheckWrite(Label4.Text, TextBox4.Text, "f", 6000, "Fan Speed System")
        CheckWrite(Label5.Text, TextBox5.Text, "v", 1.05, "Voltage core")
        CheckWrite(Label7.Text, TextBox7.Text, "v", 5, "Voltage +5v")
        CheckWrite(Label8.Text, TextBox8.Text, "v", 3.3, "Voltage 3.3v")
        CheckWrite(Label9.Text, TextBox9.Text, "v", 3.3, "Voltage standby 3.3v")
        CheckWrite(Label10.Text, TextBox10.Text, "v", 19, "Voltage power supply")

        RegWrite("LastUpdate", Now)

    End Sub

    ''' <summary>
    ''' The key is the label's caption. The value is rewritten only when it differs from the stored
    ''' one.
    ''' </summary>
    Private Sub CheckWrite(ByVal key As String, ByVal data As String, ByVal type As String, ByVal limit As Decimal, ByVal desc As String)
        If RegRead(key) <> data Then RegWrite(key, data)
        Select Case type
            Case "v"
                ' Values more than 5% away from the limit are flagged. For the 5 V limit, 4.75 to
                ' 5.25 passes and 5.30 is logged with its time.
                If CDec(data) > limit * 1.05 Or (CDec(data) < limit * 0.95) Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If

            Case "-v"
                If CDec(data) < limit * 1.05 Or (CDec(data) > limit * 0.95) Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If

            Case "t"
                ' Temperatures at or above the limit are flagged, so the system temperature is
                ' flagged at exactly 85.
                If CDec(data) >= limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
            Case "f"
                ' "Off" is skipped because CDec cannot convert it. A 0 RPM reading is flagged, and
                ' so is raw 113, which gives 5973 RPM and is below 6000.
                If data = "Off" Then Exit Sub
                If CDec(data) < limit Then
                    RegWrite("Out of Range " & desc, data & "  " & Now)
                    RegWrite("Out of Range", "yes")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The timers are stopped, then End terminates the whole process at once.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Timer1.Stop()
        Timer2.Stop()
        End
    End Sub

    Private Sub Form650_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' When minimized, the window is hidden and the tray icon stands in for it until
        ' NotifyIcon1 is left-clicked.
        If WindowState = FormWindowState.Minimized Then
            NotifyIcon1.Visible = True
            Me.Visible = False
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Both timers stop, and ft is set to 650 before FormKeyPad2 is shown.
    ''' </summary>
    Private Sub TextBox12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox12.MouseDown
        Timer1.Stop()
        Timer2.Stop()
        ft = 650
        FormKeyPad2.Show()
    End Sub

    Private Sub Form650_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        NotifyIcon1.Visible = False
    End Sub

    ''' <summary>
    ''' A left click shows the form again, restores a minimized state and removes the tray icon.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Visible = True
            If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
            NotifyIcon1.Visible = False
        End If

        Button2.Focus()
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Writes the properties of the first printer from WMI's win32_Printer into Form1.TextBox1.
    ''' Exit For limits each pass to one printer, and DoEvents lets the box repaint before it is
    ''' cleared. The While True loop has no exit condition, so this call does not return.
    ''' </summary>
    Public Sub test()
        Dim strComputer As String = "localhost"
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        objWMIService = GetObject("winmgmts://" & strComputer)
        objItems = objWMIService.InstancesOf("win32_Printer")
        Form1.Show()
        Form1.TextBox1.Text = ""
        While True
            For Each objItem In objItems
                Form1.TextBox1.Text &= "DetectedErrorState: " & objItem.DetectedErrorState & vbCrLf
                Form1.TextBox1.Text &= "DriverName: " & objItem.DriverName & vbCrLf
                Form1.TextBox1.Text &= "ExtendedDetectedErrorState: " & objItem.ExtendedDetectedErrorState & vbCrLf
                Form1.TextBox1.Text &= "ExtendedPrinterStatus: " & objItem.ExtendedPrinterStatus & vbCrLf
                Form1.TextBox1.Text &= "LastErrorCode: " & objItem.LastErrorCode & vbCrLf
                Form1.TextBox1.Text &= "Local: " & objItem.Local & vbCrLf
                Form1.TextBox1.Text &= "Name: " & objItem.Name & vbCrLf
                Form1.TextBox1.Text &= "Network: " & objItem.Network & vbCrLf
                Form1.TextBox1.Text &= "PortName: " & objItem.PortName & vbCrLf
                Form1.TextBox1.Text &= "PrinterState: " & objItem.PrinterState & vbCrLf
                Form1.TextBox1.Text &= "PrinterStatus: " & objItem.PrinterStatus & vbCrLf
                Form1.TextBox1.Text &= "Status: " & vbTab & objItem.Status & vbCrLf
                Form1.TextBox1.Text &= "StatusInfo: " & vbTab & objItem.StatusInfo & vbCrLf
                Form1.TextBox1.Text &= "WorkOffline: " & objItem.WorkOffline & vbCrLf
                Application.DoEvents()
                Form1.TextBox1.Text = ""
                Exit For
            Next objItem
        End While


    End Sub

    ''' <summary>
    ''' Values 3, 4 and 5 have text; every other value gives "unknown state".
    ''' </summary>
    Private Function PrinterStatusToString(ByVal ps As PrinterStatus) As String
        Select Case ps
            Case PrinterStatus.PrinterIdle
                Return "waiting (idle)"
            Case PrinterStatus.PrinterPrinting
                Return "printing"
            Case PrinterStatus.PrinterWarmingUp
                Return "warming up"
            Case Else
                Return "unknown state"
        End Select
    End Function


End Class
