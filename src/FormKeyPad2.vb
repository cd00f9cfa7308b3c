Public Class FormKeyPad2

    Private Sub Digit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button0.Click, Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click
        TextBox1.Text &= sender.Text
    End Sub

    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click
        TextBox1.Text = ""
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' An empty entry or 0 is no timer interval, and each form's Load takes a stored 0 as a
        ' first run, so nothing is stored and the keypad stays open.
        If Val(TextBox1.Text) = 0 Then Exit Sub
        RegWrite("interval", Val(TextBox1.Text))
        RestartTimers()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        RestartTimers()
    End Sub

    Private Sub RestartTimers()
        ' The monitor form's own Timer2_Tick reads the stored interval and applies it to Timer1.
        Select Case ft
            Case 580
                Form580.Timer1.Start() : Form580.Timer2.Start()
            Case 650
                Form650.Timer1.Start() : Form650.Timer2.Start()
            Case Else
                Form560.Timer1.Start() : Form560.Timer2.Start()
        End Select
        Close()
    End Sub

End Class
