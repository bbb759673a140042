' The start, the connection settings and the licence refusals on the SQL Server stand-in.
<Collection("db")>
Public Class DbTests
    Inherits FormTest

    <Fact>
    Public Sub StartWithSettingsThatReachTheDatabaseGoesPastThePanel()
        Database(9)
        Device()
        Settings()
        Start()
        Assert.False(Form.Panel1.Visible)
        ' The hidden panel shows that the start got past the connection settings, and the set
        ' gbOpenFlag shows that it also opened the device link.
        Assert.True(Form.gbOpenFlag)
    End Sub

    <Fact>
    Public Sub SavedSettingsHideThePanelOnlyWhenTheLoginIsTaken()
        Database(7)
        Start()
        Form.TextBox3.Text = "sa"
        Form.TextBox4.Text = "wrong"
        Form.Button4.PerformClick()
        ' The wrong password keeps the settings panel up with its message, and the same click with
        ' password 1 is accepted, which hides the panel and clears the message.
        Assert.True(Form.Panel1.Visible)
        Assert.Equal("تنظیمات اتصال را انجام دهید", Form.lblMessage.Text)
        Form.TextBox4.Text = "1"
        Form.Button4.PerformClick()
        Assert.False(Form.Panel1.Visible)
        Assert.Equal("", Form.lblMessage.Text)
    End Sub

    <Fact>
    Public Sub WithoutALicenceTheDeviceIsRefused()
        Database(9)
        Device("1001,1,0,2026/12/01 07:45:12")
        Settings()
        Start()
        Assert.Equal("دستگاه در سریال فعالسازی تعریف نشده است", Form.lblMessage.Text)
        Assert.Equal("AB12345", Form.TextBox1.Text)
        Assert.False(Form.Button1.Enabled)
        ' The device file holds one record, yet none reaches ACCHECKINOUT once the serial is
        ' refused.
        Assert.Equal(0, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT")))
    End Sub

    <Fact>
    Public Sub ALicenceCodeThatDoesNotDecodeStopsTheLoad()
        Database(9, "update university set LicenceCode = 'not a licence'")
        Device()
        Settings()
        Start()
        Assert.Equal("خطا در کد فعالسازی", Form.lblMessage.Text)
        ' No device link is opened after the licence code fails to decode.
        Assert.False(Form.gbOpenFlag)
    End Sub
End Class
