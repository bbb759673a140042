' The start without the database, through Form1 as the program makes it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    Inherits FormTest

    <Fact>
    Public Sub StartWithoutSettingsShowsThePanel()
        Start()
        Assert.True(Form.Panel1.Visible)
        Assert.Equal("تنظیمات اتصال را انجام دهید", Form.lblMessage.Text)
        Assert.Equal(2, Form.lstEnrollData.Items.Count)
        Assert.Equal({"", ""}, {Form.TextBox3.Text, Form.TextBox4.Text})
        Assert.Equal("*"c, Form.TextBox4.PasswordChar)
    End Sub
End Class
