' J1 and the device jobs, through Form1 as the program makes it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "belleno-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly OldFolder As String = Directory.GetCurrentDirectory()

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(OldFolder)
    End Sub

    <Fact>
    Public Sub StartWithoutSettingsShowsThePanel()
        Using form As New Form1()
            form.Show()
            Assert.True(form.Panel1.Visible)
            Assert.Equal("تنظیمات اتصال را انجام دهید", form.lblMessage.Text)
            Assert.Equal(2, form.lstEnrollData.Items.Count)
        End Using
    End Sub
End Class
