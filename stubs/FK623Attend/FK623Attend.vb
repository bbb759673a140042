' STAND-IN for the time clock and its Windows SDK, which can't be had here. It is not the SDK:
' only the FK_ calls that Form1 makes, in the form Form1 calls them. The device is one text file,
' named by the environment variable FK_DEVICE_FILE (default: device.txt in the working folder):
' Name=Value lines for Serial, MachineNumber, CommPassword, Managers and Clock, then the general
' log, one record a line: enroll number,verify mode,in/out mode,yyyy/MM/dd HH:mm:ss.
' Result codes: 1 success, 0 no answer, negative an error (ReturnResultPrint in Belleno names them).
Public Module FKAttend
    Private Const TimeFormat As String = "yyyy/MM/dd HH:mm:ss"
    Private ReadOnly OpenHandles As New HashSet(Of Integer)
    Private ReadOnly LoadedLogs As New Dictionary(Of Integer, Queue(Of String()))
    Private LastHandle As Integer

    Private Function DeviceFile() As String
        Dim name As String = Environment.GetEnvironmentVariable("FK_DEVICE_FILE")
        If String.IsNullOrEmpty(name) Then name = "device.txt"
        Return Path.GetFullPath(name)
    End Function

    Private Function Setting(ByVal key As String) As String
        For Each line In File.ReadAllLines(DeviceFile())
            If line.StartsWith(key & "=") Then Return line.Substring(key.Length + 1).Trim()
        Next
        Return ""
    End Function

    ' Rewrites the device file: Name=Value lines first (key, when given, set to value), then the
    ' log records unless dropLog is set.
    Private Sub WriteDevice(ByVal key As String, ByVal value As String, Optional ByVal dropLog As Boolean = False)
        Dim lines = File.ReadAllLines(DeviceFile()).Where(Function(l) l.Trim() <> "").ToList()
        Dim settings = lines.Where(Function(l) l.Contains("=")).ToList()
        Dim records = If(dropLog, New List(Of String), lines.Where(Function(l) Not l.Contains("=")).ToList())
        If key IsNot Nothing Then
            Dim i As Integer = settings.FindIndex(Function(l) l.StartsWith(key & "="))
            If i >= 0 Then settings(i) = key & "=" & value Else settings.Add(key & "=" & value)
        End If
        File.WriteAllLines(DeviceFile(), settings.Concat(records))
    End Sub

    ' Parses the record lines of a device or log file; Nothing when one of them is not a record.
    Private Function ReadRecords(ByVal filePath As String) As Queue(Of String())
        Dim records As New Queue(Of String())
        For Each line In File.ReadAllLines(filePath)
            If line.Trim() = "" OrElse line.Contains("=") Then Continue For
            Dim f = line.Split(","c).Select(Function(x) x.Trim()).ToArray()
            Dim n As Integer, t As Date
            If f.Length <> 4 OrElse f(0) = "" OrElse Not Integer.TryParse(f(1), n) OrElse Not Integer.TryParse(f(2), n) _
                OrElse Not Date.TryParseExact(f(3), TimeFormat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, t) Then
                Return Nothing
            End If
            records.Enqueue(f)
        Next
        Return records
    End Function

    Private Function Connect(ByVal anMachineNumber As Integer, ByVal checkPassword As Boolean, ByVal anPassword As Integer) As Integer
        If Not File.Exists(DeviceFile()) Then Return -2
        If Val(Setting("MachineNumber")) <> anMachineNumber Then Return -3
        If checkPassword AndAlso Val(Setting("CommPassword")) <> anPassword Then Return -4
        LastHandle += 1
        OpenHandles.Add(LastHandle)
        Return LastHandle
    End Function

    Public Function FK_ConnectNet(ByVal anMachineNumber As Integer, ByVal astrIpAddress As String, ByVal anNetPort As Integer, ByVal anTimeOut As Integer, ByVal anProtocolType As Integer, ByVal anNetPassword As Integer, ByVal anLicense As Integer) As Integer
        ' The IP address, port, time-out, protocol and licence are ignored, and only the machine
        ' number and password are checked against the device file, whereas a network connect to a
        ' real device goes to the given address and port.
        Return Connect(anMachineNumber, True, anNetPassword)
    End Function

    Public Function FK_ConnectUSB(ByVal anMachineNumber As Integer, ByVal anLicense As Integer) As Integer
        Return Connect(anMachineNumber, False, 0)
    End Function

    Public Sub FK_DisConnect(ByVal anHandleIndex As Integer)
        OpenHandles.Remove(anHandleIndex)
        LoadedLogs.Remove(anHandleIndex)
    End Sub

    Public Function FK_EnableDevice(ByVal anHandleIndex As Integer, ByVal anEnableFlag As Integer) As Integer
        Return If(OpenHandles.Contains(anHandleIndex), 1, 0)
    End Function

    Public Function FK_GetProductData(ByVal anHandleIndex As Integer, ByVal anDataIndex As Integer, ByRef apstrDataItem As String) As Integer
        If Not OpenHandles.Contains(anHandleIndex) Then Return -1
        If anDataIndex <> 1 Then Return -6
        apstrDataItem = Setting("Serial")
        Return 1
    End Function

    Public Function FK_LoadGeneralLogData(ByVal anHandleIndex As Integer, ByVal anReadMark As Integer) As Integer
        If Not OpenHandles.Contains(anHandleIndex) Then Return -1
        LoadedLogs(anHandleIndex) = ReadRecords(DeviceFile())
        Return If(LoadedLogs(anHandleIndex) Is Nothing, -5, 1)
    End Function

    ' Reads only the file, so it needs no open link.
    Public Function FK_USBLoadGeneralLogDataFromFile(ByVal anHandleIndex As Integer, ByVal astrFilePath As String) As Integer
        Dim records = If(File.Exists(astrFilePath), ReadRecords(astrFilePath), Nothing)
        If records Is Nothing Then Return -5
        LoadedLogs(anHandleIndex) = records
        Return 1
    End Function

    Public Function FK_GetLogDataIsSupportStringID(ByVal anHandleIndex As Integer) As Integer
        Dim records As Queue(Of String()) = Nothing
        If Not LoadedLogs.TryGetValue(anHandleIndex, records) Then Return -1
        Dim n As Integer
        Return If(records.Any(Function(r) Not Integer.TryParse(r(0), n)), 1, 0)
    End Function

    Public Function FK_GetGeneralLogData_StringID(ByVal anHandleIndex As Integer, ByRef apnEnrollNumber As String, ByRef apnVerifyMode As Integer, ByRef apnInOutMode As Integer, ByRef apnDateTime As Date) As Integer
        Dim records As Queue(Of String()) = Nothing
        If Not LoadedLogs.TryGetValue(anHandleIndex, records) Then Return -1
        If records.Count = 0 Then Return -7
        Dim r = records.Dequeue()
        apnEnrollNumber = r(0)
        apnVerifyMode = CInt(r(1))
        apnInOutMode = CInt(r(2))
        apnDateTime = Date.ParseExact(r(3), TimeFormat, Globalization.CultureInfo.InvariantCulture)
        Return 1
    End Function

    Public Function FK_GetGeneralLogData(ByVal anHandleIndex As Integer, ByRef apnEnrollNumber As Integer, ByRef apnVerifyMode As Integer, ByRef apnInOutMode As Integer, ByRef apnDateTime As Date) As Integer
        Dim id As String = ""
        Dim result = FK_GetGeneralLogData_StringID(anHandleIndex, id, apnVerifyMode, apnInOutMode, apnDateTime)
        If result = 1 Then Integer.TryParse(id, apnEnrollNumber)
        Return result
    End Function

    Public Function FK_EmptyGeneralLogData(ByVal anHandleIndex As Integer) As Integer
        If Not OpenHandles.Contains(anHandleIndex) Then Return -1
        WriteDevice(Nothing, Nothing, True)
        Return 1
    End Function

    Public Function FK_BenumbAllManager(ByVal anHandleIndex As Integer) As Integer
        If Not OpenHandles.Contains(anHandleIndex) Then Return -1
        WriteDevice("Managers", "0")
        Return 1
    End Function

    Public Function FK_SetDeviceTime(ByVal anHandleIndex As Integer, ByVal adtDateTime As Date) As Integer
        If Not OpenHandles.Contains(anHandleIndex) Then Return -1
        WriteDevice("Clock", adtDateTime.ToString(TimeFormat, Globalization.CultureInfo.InvariantCulture))
        Return 1
    End Function
End Module
