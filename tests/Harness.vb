' Test helpers: the SQL Server stand-in for the whole run, a working folder and device file for
' each test, and answers to modal dialogs.

<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of SqlStandIn)
End Class

Public Class SqlStandIn
    Implements IDisposable

    Public Const Connection As String = "Data Source=.;Initial Catalog=GBGVKH;User ID=sa;Password=1"
    Private ReadOnly Server As Process

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Dim db = Path.Combine(Path.GetTempPath(), "belleno-" & Guid.NewGuid().ToString("N") & ".db")
        Dim project = Path.Combine(root, "stubs", "SqlServer")
        Process.Start(New ProcessStartInfo("dotnet", "build -v q """ & project & """") With {.UseShellExecute = False}).WaitForExit()
        Server = Process.Start(New ProcessStartInfo("dotnet", """" & Path.Combine(project, "bin", "Debug", "net10.0", "SqlServer.dll") & """ db=""" & db & """ port=1433 user=sa password=1") With {.UseShellExecute = False})
        For i = 1 To 240
            Try
                Using c As New TcpClient("127.0.0.1", 1433)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(500)
            End Try
        Next
        Throw New TimeoutException("the SQL Server stand-in did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub

    Public Shared Function Query(sql As String) As Object
        Using c As New SqlConnection(Connection)
            c.Open()
            Return New SqlCommand(sql, c).ExecuteScalar()
        End Using
    End Function
End Class

Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "belleno-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly DeviceFile As String = Path.Combine(Folder, "device.txt")
    Private ReadOnly OldFolder As String = Directory.GetCurrentDirectory()
    Protected Form As Form1

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
        Environment.SetEnvironmentVariable("FK_DEVICE_FILE", DeviceFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Answers.Clear()
        Directory.SetCurrentDirectory(OldFolder)
    End Sub

    ' Empties GBGVKH and gives it the selected machine, a university row and these statements.
    Protected Sub Database(ByVal productType As Integer, ParamArray more As String())
        For Each statement In {"delete from AcSet_table", "delete from AcMachines", "delete from university", "delete from ACCHECKINOUT",
                "insert into AcMachines values (1, '127.0.0.1', 5005, 0, " & productType & ")",
                "insert into AcSet_table values ('SelectedDev2', '1')", "insert into AcSet_table values ('GetType', '0')",
                "insert into AcSet_table values ('OnlineInterval', '30')", "insert into university (LicenceCode) values (NULL)"}.Concat(more)
            SqlStandIn.Query(statement)
        Next
    End Sub

    ' Settings for the stand-in, saved the way the settings panel saves them.
    Protected Sub Settings()
        Using f As New Form1()
            f.Show()
            f.TextBox2.Text = "."
            f.TextBox3.Text = "sa"
            f.TextBox4.Text = "1"
            f.Button4.PerformClick()
        End Using
    End Sub

    Protected Sub Device(ParamArray records As String())
        File.WriteAllLines(DeviceFile, {"Serial=AB12345", "MachineNumber=1", "CommPassword=0", "Managers=2", "Clock=2026/12/01 07:30:00"}.Concat(records))
    End Sub

    ' Starts Form1 as the program does; licensed is the gate's list of serials, set before the load.
    Protected Sub Start(Optional ByVal licensed As Boolean = False)
        Form = New Form1()
        If licensed Then Form.DeviceArray = New ArrayList From {"000000AB12345"}
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Shared ReadOnly Answers As New Queue(Of String())
    Private Shared Answering As Timer
    Private Shared Answered, Seen As Form
    ' The title of the last dialog answered.
    Protected Shared LastDialog As String

    ' Answers the next modal dialog with the button whose text is given (after typing the file
    ' name, in a file dialog), from a timer that keeps ticking inside the dialog's loop.
    Protected Shared Sub Answer(ByVal buttonText As String, Optional ByVal fileName As String = Nothing)
        If Answering Is Nothing Then
            Answering = New Timer With {.Interval = 100}
            AddHandler Answering.Tick, AddressOf AnswerDialog
            Answering.Start()
        End If
        Answers.Enqueue({buttonText, fileName})
    End Sub

    Private Shared Sub AnswerDialog(sender As Object, e As EventArgs)
        ' Mono's file dialog keeps its answer but stays open until it is hidden.
        If Answered IsNot Nothing AndAlso Answered.Visible AndAlso Answered.DialogResult <> DialogResult.None Then Answered.Hide()
        Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) Not TypeOf f Is Form1 AndAlso f.Visible)
        If dialog Is Nothing OrElse dialog Is Answered OrElse Answers.Count = 0 Then Return
        If dialog IsNot Seen Then Seen = dialog : Return
        Dim a = Answers.Dequeue()
        Answered = dialog
        LastDialog = dialog.Text
        If a(1) IsNot Nothing Then All(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = a(1)
        All(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = a(0)).PerformClick()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
