' The device, download and USB jobs on the SQL Server stand-in and a device file of the test's own.
<Collection("db")>
Public Class DeviceTests
    Inherits FormTest

    ''' <summary>
    ''' The lines follow the device file's record layout: enroll number, verify mode, in/out mode,
    ''' time. Enroll number 1001 appears twice at different times, so all three records are
    ''' distinct.
    ''' </summary>
    Private ReadOnly Records As String() = {"1001,1,0,2026/12/01 07:45:12", "1002,20,1,2026/12/01 07:52:40", "1001,1,1,2026/12/01 16:05:03"}

    Private Sub Connected(Optional ByVal licensed As Boolean = False)
        Database(9)
        Device(Records)
        Settings()
        ' Tests that pass licensed:=True expect the records to be downloaded already when Start
        ' returns, and the others start with an empty ACCHECKINOUT.
        Start(licensed)
    End Sub

    ' Answers the file dialog of "USB خواندن از" with a GLog.txt of these lines.
    Private Sub ReadUsbFile(ParamArray lines As String())
        Dim logFile = Path.Combine(Folder, "GLog.txt")
        File.WriteAllLines(logFile, lines)
        ' The answer is set before the click, as in the other tests, so it is ready when the
        ' button opens its dialog.
        Answer("Open", logFile)
        Form.cmdUSBGetAllData.PerformClick()
    End Sub

    Private Function DeviceLines() As String()
        Return File.ReadAllLines(DeviceFile)
    End Function

    <Fact>
    Public Sub ConnectReadsTheSerialOfAProductType9Machine()
        Connected()
        Assert.Contains("ارتباط با دستگاه برقرار شد", Form.lstEnrollData.Items.Cast(Of Object).Select(Function(o) o.ToString()))
        ' The serial AB12345 from the device file is listed as 000000AB12345.
        Assert.Contains("000000AB12345", Form.lstEnrollData.Items.Cast(Of Object).Select(Function(o) o.ToString()))
        Assert.Equal("127.0.0.1", Form.txtIPAddress.Text)
        Assert.False(Form.cmdOpenComm.Enabled)
        Assert.True(Form.cmdCloseComm.Enabled)
    End Sub

    <Fact>
    Public Sub ConnectRefusesAnotherProductTypeAndAMissingDevice()
        Database(5)
        Settings()
        Start()
        Assert.Equal("دستگاهی تعریف نشده است5", Form.lblMessage.Text)
        Assert.False(Form.gbOpenFlag)
        Database(9)
        Form.cmdOpenComm.PerformClick()
        ' Without a Device call this test writes no device file of its own, and the second
        ' connect, now on Database(9), fails with the text of code -1 and leaves the open button
        ' enabled.
        Assert.Equal(ReturnResultPrint(-1), Form.lblMessage.Text)
        Assert.False(Form.gbOpenFlag)
        Assert.True(Form.cmdOpenComm.Enabled)
    End Sub

    <Fact>
    Public Sub DisconnectClosesTheLinkOnce()
        Connected()
        Form.cmdCloseComm.PerformClick()
        Assert.False(Form.gbOpenFlag)
        Assert.True(Form.cmdOpenComm.Enabled)
        Assert.False(Form.cmdCloseComm.Enabled)
        Form.cmdSetDeviceTime.PerformClick()
        ' Once the link is closed, a device job reports No Device instead of reaching the device
        ' file.
        Assert.Equal("No Device", Form.lblMessage.Text)
    End Sub

    <Fact>
    Public Sub DownloadStoresEachRecordOnceAndStampsTheUniversity()
        Connected(licensed:=True)
        Assert.Equal("تخلیه اطلاعات با موفقیت انجام شد", Form.lblMessage.Text)
        Assert.Equal("3", Form.lblAll.Text)
        ' lblAll counts the records read (3) and LblRe the ones already stored (0 on this first
        ' load); the second download by Button1 below finds all 3 stored and adds none.
        Assert.Equal("0", Form.LblRe.Text)
        Dim row = Form.gridLogView.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)
        ' The second record, 1002 with verify 20 and in/out 1 at 07:52:40, shows as enroll number,
        ' date, time to the minute, in/out mode and then verify mode.
        Assert.Equal({"1002", "2026/12/01", "07:52", "1", "20"}, row)
        ' All three rows have sensorID, CHECKTYPE and VERIFYCODE set to 1, although the records'
        ' verify and in/out modes vary, so these columns do not come from the records.
        Assert.Equal(3, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT where sensorID = '1' and CHECKTYPE = '1' and VERIFYCODE = '1'")))
        Assert.Equal(1, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT where USERID = 1002 and CHECKTIME = '2026/12/01 07:52:40'")))
        Dim persian As New Globalization.PersianCalendar()
        ' LastGetdataDate holds today's date in the Persian calendar as yyyy/MM/dd.
        Assert.Equal(String.Format("{0:0000}/{1:00}/{2:00}", persian.GetYear(Now), persian.GetMonth(Now), persian.GetDayOfMonth(Now)), SqlStandIn.Query("select LastGetdataDate from university"))
        Assert.Equal("تخلیه آنلاین2", SqlStandIn.Query("select LastGetdataType from university"))
        Form.Button1.PerformClick()
        Assert.Equal("3", Form.LblRe.Text)
        Assert.Equal(3, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT")))
    End Sub

    <Fact>
    Public Sub ATimerTickConnectsDownloadsAndDisconnects()
        Connected(licensed:=True)
        Form.cmdCloseComm.PerformClick()
        File.AppendAllLines(DeviceFile, {"1003,1,0,2026/12/02 08:00:00"})
        Form.Timer1.Interval = 10
        Form.Timer1.Start()
        Dim until = Now.AddSeconds(10)
        ' The appended 1003 record makes four in the log. DoEvents keeps the message loop running,
        ' so the timer's tick can be handled while the test waits up to ten seconds for lblAll to
        ' reach 4.
        While Form.lblAll.Text <> "4" AndAlso Now < until
            Application.DoEvents()
        End While
        Form.Timer1.Stop()
        Assert.Equal("4", Form.lblAll.Text)
        Assert.Equal(4, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT")))
        ' The tick leaves the link closed again after its download.
        Assert.False(Form.gbOpenFlag)
    End Sub

    <Fact>
    Public Sub AUsbLogFileReachesTheDatabase()
        Connected()
        ' The first record is repeated in the file, so the grid shows four lines, LblRe counts one
        ' repeat and the table keeps three rows.
        ReadUsbFile(Records.Concat({Records(0)}).ToArray())
        Assert.Equal("اطلاعات از فایل فلش تخلیه شد.", Form.lblMessage.Text)
        Assert.Equal(4, Form.gridLogView.Items.Count)
        Assert.Equal("1", Form.LblRe.Text)
        Assert.Equal(3, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT")))
        Assert.Equal("2026/12/01", Form.gridLogView.Items(0).SubItems(1).Text)
        Assert.Equal(1, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT where USERID = 1002 and CHECKTIME = '2026/12/01 07:52:40'")))
        Assert.Equal("تخلیه فلش 2", SqlStandIn.Query("select LastGetdataType from university"))
    End Sub

    <Fact>
    Public Sub AUsbLogFileWithStringIDsKeepsTheNumericOnes()
        Connected()
        ' A7 is not a number, so only the 1001 record is stored and is the first one in the grid.
        ReadUsbFile(Records(0), "A7,1,1,2026/12/01 07:45:12")
        Assert.Equal(1, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT where USERID = 1001 and CHECKTIME = '2026/12/01 07:45:12'")))
        Assert.Equal("1001", Form.gridLogView.Items(0).Text)
    End Sub

    <Fact>
    Public Sub AUsbLogFileThatDoesNotLoadOrACancelStoresNothing()
        Connected()
        ' The line that is not a record makes the whole file fail to load with code -5, and the
        ' Cancel that follows loads nothing, so the table stays empty.
        ReadUsbFile(Records(0), "not a record")
        Assert.Equal(ReturnResultPrint(-5), Form.lblMessage.Text)
        Answer("Cancel")
        Form.cmdUSBGetAllData.PerformClick()
        Assert.Equal(0, CInt(SqlStandIn.Query("select count(*) from ACCHECKINOUT")))
    End Sub

    <Fact>
    Public Sub EraseEmptiesTheDeviceLogOnlyAfterYes()
        Connected()
        Answer("No")
        Form.Button2.PerformClick()
        ' Eight lines are five settings and three records. After Yes only the five settings
        ' remain, because erasing rewrites the file without its log.
        Assert.Equal(8, DeviceLines().Length)
        Answer("Yes")
        Form.Button2.PerformClick()
        Assert.Equal(ReturnResultPrint(1), Form.lblMessage.Text)
        Assert.Equal({"Serial=AB12345", "MachineNumber=1", "CommPassword=0", "Managers=2", "Clock=2026/12/01 07:30:00"}, DeviceLines())
        Form.cmdCloseComm.PerformClick()
        Answer("Yes")
        Form.Button2.PerformClick()
        ' Once the link is closed, the erase reports No Device even after Yes.
        Assert.Equal("No Device", Form.lblMessage.Text)
    End Sub

    <Fact>
    Public Sub ManagerRemovalSetsTheManagersToNone()
        Connected()
        Answer("Cancel")
        Form.cmdBenumbManager.PerformClick()
        Assert.Contains("Managers=2", DeviceLines())
        Answer("Yes")
        Form.cmdBenumbManager.PerformClick()
        Assert.Equal(ReturnResultPrint(1), Form.lblMessage.Text)
        Assert.Contains("Managers=0", DeviceLines())
        ' Still eight lines: only the Managers setting is rewritten, and the records are kept.
        Assert.Equal(8, DeviceLines().Length)
    End Sub

    <Fact>
    Public Sub UsbManagerRemovalConnectsTheSelectedMachine()
        Connected()
        Form.cmdCloseComm.PerformClick()
        Answer("Yes")
        ' Button3 opens the link itself, even though the test closed it first.
        Form.Button3.PerformClick()
        Assert.True(Form.gbOpenFlag)
        Assert.Equal(ReturnResultPrint(1), Form.lblMessage.Text)
        Assert.Contains("Managers=0", DeviceLines())
    End Sub

    <Fact>
    Public Sub UsbManagerRemovalReportsARefusedConnect()
        Connected()
        File.WriteAllLines(DeviceFile, DeviceLines().Select(Function(l) l.Replace("MachineNumber=1", "MachineNumber=2")))
        Answer("Yes")
        Answer("OK")
        ' With the machine number set to 2 the connect is refused. Yes answers the confirmation
        ' and OK closes the error box, so the managers stay at 2.
        Form.Button3.PerformClick()
        Assert.Equal("error", LastDialog)
        Assert.Contains("Managers=2", DeviceLines())
    End Sub

    <Fact>
    Public Sub SetTimeWritesThisPcsClock()
        Connected()
        Form.cmdSetDeviceTime.PerformClick()
        Assert.Equal(ReturnResultPrint(1), Form.lblMessage.Text)
        Dim clock = Date.ParseExact(DeviceLines().First(Function(l) l.StartsWith("Clock=")).Substring(6), "yyyy/MM/dd HH:mm:ss", Nothing)
        ' The clock is written to whole seconds, so it can fall just before the moment it was set;
        ' a one-minute window takes that in without asking for an exact match.
        Assert.InRange(clock, Now.AddMinutes(-1), Now)
    End Sub
End Class
