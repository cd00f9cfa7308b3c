Public Class MonitorTests

    <Fact>
    Sub Form580_shows_and_records_its_readings()
        Fresh("sio 4 60 02", "sio 4 61 90", "hwm 0 60 43", "hwm 0 62 ce", "hwm 0 63 bb", "hwm 0 64 c5", "hwm 0 65 23", "hwm 0 66 dc",
              "hwm 5 50 cc", "hwm 5 51 ce", "smbus 3d 30 2d", "smbus 3d 01 26", "smbus 3d 21 a0")
        model = "580" : Biosrev = "VJ1.05"
        Dim f As Form580 = Forms.Form580
        f.Show()
        Try
            Assert.Equal({"3.30", "5.00", "11.98", "-12.06", "-5.02", "5.01", "3.30", "1.07", "45", "38", "3072"},
                         {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text,
                          f.TextBox7.Text, f.TextBox8.Text, f.TextBox9.Text, f.TextBox10.Text, f.TextBox11.Text})
            Assert.Equal("3072", RegRead("Fan Speed RPM"))
            Assert.Equal("580", RegRead("Model"))
            Assert.Equal("no", RegRead("Out of Range"))
        Finally
            f.Close()
        End Try
    End Sub

End Class
