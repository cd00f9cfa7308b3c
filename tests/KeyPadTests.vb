''' <summary>
''' Tests the interval keypad on a monitor form: a touch on TextBox12 opens FormKeyPad2 and stops
''' Timer2, and OK stores the digits as the registry interval, restarts both timers and closes the
''' pad.
''' </summary>
Public Class KeyPadTests

    <Fact>
    Sub A_touch_on_the_interval_opens_the_keypad_that_stores_the_seconds_for_the_form()
        Fresh()
        Dim f As Form580 = Forms.Form580
        f.Show()
        Try
            Touch(f.TextBox12)
            Dim pad As FormKeyPad2 = Forms.FormKeyPad2
            Assert.True(pad.Visible)
            Assert.False(f.Timer2.Enabled)
            ' OK on an empty entry stores nothing and the keypad stays open.
            pad.ButtonOK.PerformClick()
            ' 5 is the value Load stored on this fresh first run.
            Assert.Equal("5", RegRead("interval"))
            Assert.True(pad.Visible)
            pad.Button1.PerformClick() : pad.Button2.PerformClick() : pad.ButtonOK.PerformClick()
            Assert.Equal("12", RegRead("interval"))
            Assert.True(pad.IsDisposed)
            Assert.True(f.Timer2.Enabled)
            ' Timer2's tick shows the stored 12 and sets Timer1 to 12 × 1000 = 12000 ms.
            PumpUntil(Function() f.TextBox12.Text = "12", 7)
            Assert.Equal(12000, f.Timer1.Interval)
            ' Cancel stores nothing and restarts the timers.
            Touch(f.TextBox12)
            ' The first pad was disposed, so Forms.FormKeyPad2 yields a new one.
            Forms.FormKeyPad2.Button3.PerformClick() : Forms.FormKeyPad2.ButtonCancel.PerformClick()
            Assert.Equal("12", RegRead("interval"))
            Assert.True(f.Timer1.Enabled And f.Timer2.Enabled)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub The_keypad_on_the_650_applies_the_seconds_to_its_refresh()
        Fresh()
        Dim f As Form650 = Forms.Form650
        f.Show()
        Try
            Touch(f.TextBox12)
            Forms.FormKeyPad2.Button2.PerformClick() : Forms.FormKeyPad2.ButtonOK.PerformClick()
            Assert.Equal("2", RegRead("interval"))
            ' 2 seconds becomes a Timer1 interval of 2000 ms.
            PumpUntil(Function() f.TextBox12.Text = "2", 7)
            Assert.Equal(2000, f.Timer1.Interval)
        Finally
            f.Close()
        End Try
    End Sub

End Class
