' Connects to an attendance device picked through the AcSet_table and AcMachines tables, checks
' its serial against the licence list, downloads its general log and inserts new records into
' ACCHECKINOUT. It also imports logs from a USB file, clears the device log, releases manager
' locks and sets the device clock. The form-wide SqlConnection objcon is shared: most methods open
' it when closed, and some close it again. gnCommHandleIndex holds the handle from FK_ConnectNet
' or FK_ConnectUSB, and every device call in the form uses it. Device work is wrapped between
' FK_EnableDevice(…, 0) and FK_EnableDevice(…, 1), and Load decides whether downloads run once or
' on every Timer1 tick.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary

Public Class Form1

    Private mnGridHeight As Integer
    Dim mngrdIndex As Integer
    ''' <summary>
    ''' Single connection shared by every database method in the form; callers check State before
    ''' opening, because another method may have closed it.
    ''' </summary>
    Public objcon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Filled ByRef by ActivityCode.GetLicenceItem in Form1_Load; cmdOpenComm_Click scans its
    ''' entries for the device's normalized 13-character serial. It stays Nothing when no licence
    ''' code was read.
    ''' </summary>
    Public DeviceArray As ArrayList
    ''' <summary>
    ''' Handle returned by the last connect call; a value above zero means the connection opened,
    ''' and zero or less is passed to ReturnResultPrint as an error code.
    ''' </summary>
    Public gnCommHandleIndex As Long
    ''' <summary>
    ''' Set only after a connect returns a positive handle; cmdCloseComm_Click disconnects only
    ''' while it is True, so repeated close calls do nothing.
    ''' </summary>
    Public gbOpenFlag As Boolean
    ''' <summary>
    ''' Reset at the start of each cmdOpenComm_Click; Load and Timer1_Tick download logs only when
    ''' it ends up True.
    ''' </summary>
    Public DevSerialOk As Boolean
    Private fnMachineNumber As Integer
    Private Const DEF_MAX_LOGCOUNT As Long = 200000
    Private Const DEF_MAX_DISPCOUNT As Long = 30000
    Private Const DEF_MUL_TWIPS As Short = 15
    Private fnGridHeight As Integer
    Private fngrdIndex As Integer
    Private mobjBackupNumber() As Object

    Private Const mcstrAdoConn40 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source="

    Private mbGetState As Boolean
    Private Const PWD_DATA_SIZE As Integer = 40
    Private Const FP_DATA_SIZE As Integer = 1680
    Private Const FACE_DATA_SIZE As Integer = 20080
    Private Const VEIN_DATA_SIZE As Integer = 3080
    Private mbytEnrollData(FACE_DATA_SIZE - 1) As Byte
    Private mnPwdData As Long
    ''' <summary>
    ''' Machine number of the device connected over the network; FuncSaveToDB writes it into each
    ''' inserted row's sensorID.
    ''' </summary>
    Private vnMachineNumber As Integer

    ''' <summary>
    ''' The inner select picks the device number stored under SelectedDev2, and the outer select
    ''' loads that machine's address and password. Only ProductType 9 leads to a connection; any
    ''' other type logs a message and returns with the connection closed. After connecting, the
    ''' device's product data serves as its serial and decides DevSerialOk.
    ''' </summary>
    Private Sub cmdOpenComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenComm.Click
        Dim commtype As Long
        Dim strIPAddress As String
        Dim commkey As Integer
        Dim Port As Integer

        If objcon.State = ConnectionState.Closed Then
            objcon.Open()
        End If
        Dim sqlcmd = New SqlCommand("select MachineNumber,ip, port,CommPassword,ProductType from AcMachines where MachineNumber=(select top 1 value_ From AcSet_table where name_ = 'SelectedDev2')", objcon)
        Dim dre As SqlDataReader = sqlcmd.ExecuteReader()
        dre.Read()
        If (dre.HasRows) Then
            Dim DevType = dre.Item("ProductType")
            If DevType = 9 Then
                vnMachineNumber = dre.Item("MachineNumber")
                strIPAddress = dre.Item("IP")
                Port = dre.Item("Port")
                commkey = dre.Item("CommPassword")
                commtype = Val(1261)
                txtIPAddress.Text = dre.Item("IP")
            Else
                lblMessage.Text = "دستگاهی تعریف نشده است" & DevType
                lstEnrollData.Items.Add(lblMessage.Text)
                objcon.Close()
                dre.Close()
                Exit Sub
            End If
        End If
        dre.Close()
        Dim FnResult As Long
        Dim strProductData As String
        cmdOpenComm.Enabled = False

        Dim nTimeOut As Long = 5000
        Dim nProtocolType As Long = 0
        Dim str1 As String

        ' Timeout is in milliseconds. The returned handle is stored before the serial check, so a
        ' device whose serial is not licensed still stays connected.
        gnCommHandleIndex = FK_ConnectNet(vnMachineNumber, strIPAddress, Port, nTimeOut, nProtocolType, commkey, commtype)
        DevSerialOk = False
        ' Index 1 of the product data is used as the serial string compared with the licence list.
        FnResult = FuncGetProductData(1, strProductData)
        If FnResult = 1 Then
            lblMessage.Text = "ارتباط با دستگاه برقرار شد"
            lstEnrollData.Items.Add(lblMessage.Text)
            str1 = strProductData
            ' Normalizes the serial to exactly 13 characters: a longer value keeps characters 2
            ' through 14, and a shorter one gets leading zeros, so "12345" becomes
            ' "0000000012345".
            If (Len(strProductData) > 13) Then str1 = Mid(strProductData, 2, 13)
            While Len(str1) < 13
                str1 = "0" & str1
            End While
            Dim i As Integer = 0
            Try

                ' Scans until it reaches an empty entry. Indexing past the last entry, or a
                ' DeviceArray that is Nothing, throws and ends the scan in the Catch, with any
                ' match already found kept in DevSerialOk.
                While DeviceArray.Item(i) <> ""
                    If DeviceArray.Item(i) = str1 Then
                        DevSerialOk = True
                    End If
                    i = i + 1
                End While
            Catch
                ' Repeats the same scan from index 0; a second exception is swallowed, so the
                ' serial check never throws out of this handler.
                i = 0
                Try

                    While DeviceArray.Item(i) <> ""
                        If DeviceArray.Item(i) = str1 Then
                            DevSerialOk = True
                        End If
                        i = i + 1
                    End While
                Catch ex As Exception

                End Try

            End Try


            ' An unmatched serial shows both the raw and the normalized serial so they can be
            ' compared with the licence, and disables Button1 so no manual download starts.
            If DevSerialOk = False Then
                lblMessage.Text = "دستگاه در سریال فعالسازی تعریف نشده است"
                lstEnrollData.Items.Add(strProductData)
                lstEnrollData.Items.Add(str1)
                TextBox1.Text = strProductData
                TextBox1.Visible = True
                lstEnrollData.Items.Add(lblMessage.Text)
                Button1.Enabled = False
            End If

        End If
        ' A positive handle marks the connection as open whatever the serial check found;
        ' otherwise the open button is re-enabled for another attempt.
        If gnCommHandleIndex > 0 Then
            gbOpenFlag = True
            OwnerEnableButtons(True)
        Else
            FnResult = gnCommHandleIndex
            cmdOpenComm.Enabled = True

        End If


        dre.Close()
    End Sub
    ''' <summary>
    ''' Pre-fills a 256-space buffer for FK_GetProductData to write into, then trims it. On any
    ''' result other than 1, astrItem is left untouched and the error text is shown.
    ''' </summary>
    Private Function FuncGetProductData(ByVal anIndex As Long, ByRef astrItem As String) As Long
        Dim FnResult As Long
        Dim strTemp As String

        strTemp = Space(256)

        FnResult = FK_GetProductData(gnCommHandleIndex, anIndex, strTemp)
        If (FnResult <> 1) Then
            lblMessage.Text = ReturnResultPrint(FnResult)

            lstEnrollData.Items.Add(lblMessage.Text)
        Else
            astrItem = Trim(strTemp)
        End If
        FuncGetProductData = FnResult
    End Function

    ''' <summary>
    ''' Keeps the open and close buttons in opposite states: True means connected.
    ''' </summary>
    Private Sub OwnerEnableButtons(ByRef abEnableFlag As Boolean)

        cmdOpenComm.Enabled = Not abEnableFlag
        cmdCloseComm.Enabled = abEnableFlag
    End Sub
    ''' <summary>
    ''' Routes disposal through the close handler, so a handle still open is disconnected; when
    ''' gbOpenFlag is False nothing happens.
    ''' </summary>
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        cmdCloseComm_Click(Nothing, e)

    End Sub

    ''' <summary>
    ''' Opens the database, parses the licence, then chooses between timed online downloads and a
    ''' single open-and-download.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' ReadConnectionString returns "" on any failure. Opening with that string throws,
            ' which lands in the Catch and shows the connection settings panel.
            Dim connection As String = ReadConnectionString()


            objcon.ConnectionString = connection
            ' Closing first lets Open run whatever state objcon is in.
            objcon.Close()
            objcon.Open()
        Catch ex As Exception
            Label7.Text = "تنظیمات اتصال را انجام دهید"
            lblMessage.Text = "تنظیمات اتصال را انجام دهید"
            lstEnrollData.Items.Add(objcon.ConnectionString)
            lstEnrollData.Items.Add(ex.Message)
            Panel1.Visible = True
            Exit Sub
        End Try
        ' Label3 receives step markers "1", "12", "13" and "14" as Load moves forward, so the last
        ' value shown tells how far it got.
        Label3.Text = "1"
        fnGridHeight = gridLogView.Height
        DisableButtons()
        Label3.Text = "12"
        ' Returns the licence text, "" when the university row has no code, or "0" when both
        ' database reads failed.
        Dim ActivityCode1 As String = CheckActivityCode()
        Dim selSerial As String
        Dim Selprovince As String
        Dim selneighborhood As String
        Dim personallimit As String
        Dim devicelimit As String
        Dim selcode As String
        Dim counteri As String

        Dim Servisend As String
        Dim deviceType As String
        Dim deviceCount As String
        Dim deviceNumber As String
        Dim satelit As String
        Dim OnlineMode As String
        Dim idenumb As String
        Dim licenceExtra As String

        ' An empty code skips parsing, so OnlineMode stays Nothing and Load takes the
        ' single-download branch below.
        If ActivityCode1 <> "" Then
            If ActivityCode.GetLicenceItem(ActivityCode1, selSerial, Selprovince, Servisend, deviceType, OnlineMode, satelit, selcode, selneighborhood, idenumb, deviceNumber, personallimit, devicelimit, deviceCount, licenceExtra, counteri, DeviceArray) = False Then
                lblMessage.Text = "خطا در کد فعالسازی"
                lstEnrollData.Items.Add(lblMessage.Text)
                Exit Sub
            End If
        End If
        Label3.Text = "13"
        ' Online mode needs both the licence flag "1" and GetType "0". OnlineInterval is in
        ' seconds, so 30 gives a 30000 ms timer; the tick runs once at once rather than waiting a
        ' full interval.
        If OnlineMode = "1" And ReadValueFromSet_table("GetType") = "0" Then
            Timer1.Interval = ReadValueFromSet_table("OnlineInterval") * 1000
            Timer1.Enabled = True
            Timer1_Tick(Nothing, e)
            Label3.Text = "14"
        Else

            ' Without online mode the device is opened once and its log downloaded only if the
            ' serial matched.
            cmdOpenComm_Click(Nothing, e)
            If DevSerialOk Then
                Button1_Click(Nothing, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns value_ of the first AcSet_table row whose name_ matches, or "" when there is none.
    ''' The connection is left open for the caller.
    ''' </summary>
    Private Function ReadValueFromSet_table(ByVal str As String) As String
        If objcon.State = ConnectionState.Closed Then
            objcon.Open()
        End If
        Dim sqlcmd = New SqlCommand("select value_ From AcSet_table where name_ = @name", objcon)
        sqlcmd.Parameters.AddWithValue("@name", str)
        Dim dre As SqlDataReader = sqlcmd.ExecuteReader()
        dre.Read()
        If (dre.HasRows) Then
            Dim returnvalue = dre.Item("value_")
            dre.Close()
            Return returnvalue
        End If

        dre.Close()
        Return ""
    End Function
    Private Sub DisableButtons()

    End Sub
    ''' <summary>
    ''' Resets the duplicate (LblRe) and total (lblAll) counters and disables both connection
    ''' buttons while the download runs.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        LblRe.Text = "0"
        lblAll.Text = "0"
        gridLogView.Items.Clear()
        OwnerEnableButtons(False)
        funcGetGeneralLogData()
        OwnerEnableButtons(True)

    End Sub

    ''' <summary>
    ''' Adds one grid row from the combined "yyyy/MM/dd HH:mm:ss" string: characters 1–10 give the
    ''' date and characters 12–16 give "HH:mm", so seconds are not shown. DoEvents repaints the grid
    ''' after each row during long downloads.
    ''' </summary>
    Private Function funcShowGeneralLogDataToGrid(ByVal anCount As Integer, ByVal aStrEnrollNumber As String, ByVal aSEnrollNumber As Integer, ByVal aVerifyMode As Integer, ByVal aInOutMode As Integer, ByVal adwDate As String) As Boolean
        gridLogView.Items.Add(aSEnrollNumber)

        gridLogView.Items(gridLogView.Items.Count - 1).SubItems.Add(Mid(adwDate, 1, 10))
        gridLogView.Items(gridLogView.Items.Count - 1).SubItems.Add(Mid(adwDate, 12, 5))
        gridLogView.Items(gridLogView.Items.Count - 1).SubItems.Add(aInOutMode)
        gridLogView.Items(gridLogView.Items.Count - 1).SubItems.Add(aVerifyMode)
        gridLogView.Visible = True
        Application.DoEvents()
        Return True
    End Function
    ''' <summary>
    ''' Converts a Gregorian date to the Persian calendar through PersianCalendar and formats it as
    ''' zero-padded yyyy/MM/dd, for example year 1399, month 3, day 7 as "1399/03/07".
    ''' </summary>
    Private Function MiladiToShamsi(ByVal MDate As Date) As String
        Dim MyYear As Integer
        Dim MyMonth, myday As Integer
        Dim ShamsiDate As String = ""
        Dim MyFarsiDate As New System.Globalization.PersianCalendar
        MyYear = MyFarsiDate.GetYear(MDate)
        MyMonth = MyFarsiDate.GetMonth(MDate)
        myday = MyFarsiDate.GetDayOfMonth(MDate)
        ShamsiDate = String.Concat(Format(MyYear, "0000"), "/", Format(MyMonth, "00"), "/", Format(myday, "00"))
        Return ShamsiDate

    End Function
    ''' <summary>
    ''' Downloads the device's general log record by record, showing each one and saving it to the
    ''' database, then stamps the download time in the university table. Button1_Click calls it
    ''' without the flag, so the network path runs.
    ''' </summary>
    Private Sub funcGetGeneralLogData(Optional ByVal abUSBFlag As Boolean = False)
        Dim FnResult As Long
        Dim nVerifyMode As Integer
        Dim nInOutMode As Integer
        Dim dwSEnrollNumber As Integer

        Dim strDate As String
        Dim strTime As String
        Dim strEnrollNumber As String
        Dim Count As Integer
        Dim stdate As Date = Nothing
        Dim aStrPath As String = ""

        lblMessage.Text = "لطفا منتظر بمانید"
        lstEnrollData.Items.Add(lblMessage.Text)


        Count = 0
        Application.DoEvents()


        If abUSBFlag Then

            dlgOpen.InitialDirectory = CurDir()
            dlgOpen.Filter = "GLog Files (*.txt)|*.txt|All Files (*.*)|*.*"
            dlgOpen.FilterIndex = 1

            If dlgOpen.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                aStrPath = dlgOpen.FileName
                dlgOpen.FileName = Nothing
            Else
                Return
            End If
        Else

            ' Before we can collect the transaction We must call enableDevice
            FnResult = FK_EnableDevice(gnCommHandleIndex, 0)
            ' A result other than 1 means the device did not answer or refused. The method leaves
            ' before the cursor changes, so nothing has to be restored.
            If (FnResult <> 1) Then
                lblMessage.Text = "No Device"
                lstEnrollData.Items.Add(lblMessage.Text)
                Exit Sub
            End If
        End If


        ' The wait cursor is set only after the early exits above, so those exits have no cursor
        ' to restore.
        Cursor = Cursors.WaitCursor

        If abUSBFlag Then
        Else
            FnResult = FK_LoadGeneralLogData(gnCommHandleIndex, 0)
        End If

        If FnResult <> 1 Then
            lblMessage.Text = ReturnResultPrint(FnResult)
            lstEnrollData.Items.Add(lblMessage.Text)

        Else
            lblMessage.Text = "در حال تخلیه اطلاعات دستگاه ..."
            lstEnrollData.Items.Add(lblMessage.Text)

            Count = 0
            Do
                ' Each call returns the next record through the ByRef arguments; 1 means a record
                ' was returned.
                FnResult = FK_GetGeneralLogData(gnCommHandleIndex, dwSEnrollNumber _
                , nVerifyMode, nInOutMode, stdate)

                ' The date is formatted before the result is checked; on the final call the
                ' strings are built but not used.
                strDate = stdate.ToString("yyyy/MM/dd")
                strTime = stdate.ToString("HH:mm:ss")
                strDate = strDate + " " + strTime

                If FnResult <> 1 Then
                    ' -7 is treated as the normal end of the log and turned into 1, so the summary
                    ' below reports success.
                    If FnResult = -7 Then
                        FnResult = 1

                    End If
                    Exit Do
                End If
                Try
                    ' A grid failure is ignored so the record is still saved; the Boolean True
                    ' comes back as -1, which does not stop the loop.
                    FnResult = funcShowGeneralLogDataToGrid(Count, strEnrollNumber, dwSEnrollNumber _
                            , nVerifyMode, nInOutMode, strDate)
                Catch
                End Try
                ' The same "yyyy/MM/dd HH:mm:ss" string is used as CHECKTIME, so duplicate
                ' detection depends on this exact format.
                FuncSaveToDB(dwSEnrollNumber, strDate, nVerifyMode, nInOutMode)

                If FnResult = 0 Then
                    Exit Do
                End If

                Count = Count + 1

            Loop

            Dim d As DateTime
            d = Now
            Dim Laststrtime As String
            Laststrtime = d.ToString("HH:mm")

            If objcon.State = ConnectionState.Closed Then
                objcon.Open()
            End If
            ' Has no WHERE clause, so every university row gets the Persian date and HH:mm time;
            ' it runs before the result check, so a failed read also stamps a time.
            Dim cmdalter = New SqlCommand("update university set LastGetdataDate=@date,LastGetdataTime= @time,LastGetdataType= 'تخلیه آنلاین2'", objcon)
            cmdalter.Parameters.AddWithValue("@date", MiladiToShamsi(Now))
            cmdalter.Parameters.AddWithValue("@time", Laststrtime)
            cmdalter.ExecuteNonQuery()
            cmdalter.Dispose()

            ' Count is the number of records read, including ones FuncSaveToDB skipped as
            ' duplicates (those are counted in LblRe).
            lblAll.Text = Count
            If FnResult <> 1 Then

                lblMessage.Text = ReturnResultPrint(FnResult)
                lstEnrollData.Items.Add(lblMessage.Text)

            Else


                If abUSBFlag Then
                    lblMessage.Text = "تخلیه با فلش با موفقیت انجام شد"
                    lstEnrollData.Items.Add(lblMessage.Text)
                    d = Now
                    Dim Laststrtime1 As String
                    Laststrtime1 = d.ToString("HH:mm")

                    If objcon.State = ConnectionState.Closed Then
                        objcon.Open()
                    End If
                    Dim cmdalter1 = New SqlCommand("update university set LastGetdataDate=@date,LastGetdataTime= @time,LastGetdataType= 'تخلیه فلش 2'", objcon)
                    cmdalter1.Parameters.AddWithValue("@date", MiladiToShamsi(Now))
                    cmdalter1.Parameters.AddWithValue("@time", Laststrtime1)
                    cmdalter1.ExecuteNonQuery()
                    cmdalter1.Dispose()


                Else
                    lblMessage.Text = "تخلیه اطلاعات با موفقیت انجام شد"
                    lstEnrollData.Items.Add(lblMessage.Text)

                End If
            End If

        End If
        objcon.Close()
        Cursor = Cursors.Default

        If Not abUSBFlag Then
            ' Re-enables the device on every path that got past the first FK_EnableDevice,
            ' including a failed log load.
            FnResult = FK_EnableDevice(gnCommHandleIndex, 1)
        End If

    End Sub
    ''' <summary>
    ''' Maps the known verification codes to fixed labels and hands any other code to
    ''' GetStringVerifyMode.
    ''' </summary>
    Private Function getVerifymodeToString(ByVal anVerifyMode As Integer) As String


        Dim strVerify As String

        Select Case anVerifyMode
            Case 1
                strVerify = "Fp"
            Case 2
                strVerify = "Password"
            Case 3
                strVerify = "Card"
            Case 4
                strVerify = "Fp+Password"
            Case 5
                strVerify = "Fp+Card"
            Case 6
                strVerify = "Password+Fp"
            Case 7
                strVerify = "Card+Fp"
            Case 9
                strVerify = "Card+Pass"
            Case 20
                strVerify = "Face"
            Case 21
                strVerify = "Face+Card"
            Case 22
                strVerify = "Face+Pass"
            Case 23
                strVerify = "Card+Face"
            Case 24
                strVerify = "Pass+Face"
            Case Else
                strVerify = GetStringVerifyMode(anVerifyMode)
        End Select

        Return strVerify
    End Function
    ''' <summary>
    ''' GetIoModeAndDoorMode splits the raw value into a door number and an action mode. The door
    ''' part is always written, and " &amp; " plus an action label is added only for a nonzero mode;
    ''' Str puts a leading space before positive numbers, so door 2 with mode 0 gives "(  2 )".
    ''' </summary>
    Private Function getIOmodeToString(ByVal anIoMode As Integer) As String
        Dim nMode As Long
        Dim nDoorMode As Long
        Dim strIOTmp As String
        Call GetIoModeAndDoorMode(anIoMode, nDoorMode, nMode)

        If nMode = 0 Then
            strIOTmp = "( " + Str(nDoorMode) + " )"
        Else
            strIOTmp = "( " + Str(nDoorMode) + " ) &  "
        End If

        Select Case nMode

            Case 1
                strIOTmp = strIOTmp & "Close Door"
            Case 2
                strIOTmp = strIOTmp & "Hand Open"
            Case 3
                strIOTmp = strIOTmp & "Prog Open"
            Case 4
                strIOTmp = strIOTmp & "Prog Close"
            Case 5
                strIOTmp = strIOTmp & "Illegal Open"
            Case 6
                strIOTmp = strIOTmp & "Illegal Close"
            Case 7
                strIOTmp = strIOTmp & "Cover Open"
            Case 8
                strIOTmp = strIOTmp & "Cover Close"
            Case 9
                strIOTmp = strIOTmp & "Open door"
            Case 10
                strIOTmp = strIOTmp & "Open Door as Threat"

        End Select
        If strIOTmp = "" Then
            strIOTmp = "--"
        End If
        getIOmodeToString = strIOTmp
    End Function

    ''' <summary>
    ''' Inserts one attendance record unless a row with the same USERID and CHECKTIME exists;
    ''' duplicates only increase LblRe. If the connection cannot open, the settings panel is shown
    ''' and the record is not saved.
    ''' </summary>
    Private Sub FuncSaveToDB(ByRef anEnrollNumber As Integer, ByRef CHECKTIME As String,
                            ByRef vVerifyMode As Integer, ByRef inoutmode As Integer)
        Try
            If objcon.State = ConnectionState.Closed Then
                objcon.Open()
            End If
        Catch ex As Exception
            TextBox2.Text = "تنظیمات اتصال را انجام دهید"
            Panel1.Visible = True
            Exit Sub
        End Try

        Dim sqlcmd = New SqlCommand("select top 1 * from ACCHECKINOUT where USERID=@userid and CHECKTIME=@checktime", objcon)
        sqlcmd.Parameters.AddWithValue("@userid", anEnrollNumber)
        ' If(CHECKTIME, "") sends an empty string instead of Nothing, which AddWithValue could not
        ' type.
        sqlcmd.Parameters.AddWithValue("@checktime", If(CHECKTIME, ""))
        Dim dre As SqlDataReader = sqlcmd.ExecuteReader()
        dre.Read()
        If (dre.HasRows) Then
            LblRe.Text = CInt(LblRe.Text) + 1
            dre.Close()
            Exit Sub
        End If
        dre.Close()

        If vVerifyMode = 20 Then
            vVerifyMode = 15
        End If

        ' CHECKTYPE and VERIFYCODE are written as constant '1' for every row; USERID and sensorID
        ' are sent as strings.
        Dim cmdalter1 As SqlCommand = New SqlCommand("insert into " & "ACCHECKINOUT " _
        & " ([Userid],[CHECKTIME],[CHECKTYPE],[VERIFYCODE], sensorID)" _
        & " values " _
        & "(@userid, @checktime, '1', '1', @sensorid)", objcon)
        cmdalter1.Parameters.AddWithValue("@userid", CStr(anEnrollNumber))
        cmdalter1.Parameters.AddWithValue("@checktime", If(CHECKTIME, ""))
        cmdalter1.Parameters.AddWithValue("@sensorid", CStr(vnMachineNumber))
        cmdalter1.ExecuteNonQuery()
        cmdalter1.Dispose()

    End Sub

    ''' <summary>
    ''' Disconnects only while gbOpenFlag is True, so the calls from Timer1_Tick and from disposal
    ''' can both run without a double disconnect.
    ''' </summary>
    Private Sub cmdCloseComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseComm.Click

        If gbOpenFlag Then
            FK_DisConnect(gnCommHandleIndex)
            gbOpenFlag = False
            OwnerEnableButtons(False)
        End If

    End Sub

    ''' <summary>
    ''' Reads LicenceCode from the first university row. A non-empty code goes through
    ''' ActivityCode.DeCodeStr, and an empty code or a missing row returns "". If the SQL read
    ''' throws, the same query runs against att2000.mdb in the current directory, returning the code
    ''' there without DeCodeStr, or "0" on no row or any error.
    ''' </summary>
    Private Function CheckActivityCode() As String

        Try
            If objcon.State = ConnectionState.Closed Then
                objcon.Open()
            End If
            Dim ProducCode As String
            Dim result As String

            result = "0"

            ProducCode = "Select Top 1 LicenceCode From university"

            Dim cmd = New SqlCommand(ProducCode, objcon)
            Dim dreader As SqlDataReader = cmd.ExecuteReader()

            If dreader.HasRows Then
                dreader.Read()
                If dreader.Item("LicenceCode").ToString <> "" Then
                    Dim licencecode1 As String = dreader.Item("LicenceCode").ToString
                    dreader.Close()
                    objcon.Close()
                    Return ActivityCode.DeCodeStr(licencecode1)
                Else
                    dreader.Close()
                    objcon.Close()
                    Return ""
                End If
            Else
                dreader.Close()
                Return ""
            End If
        Catch ex As Exception
            Try
                Dim aOleDbConnection As New OleDbConnection
                Dim aOleDbCommand As New OleDbCommand
                Dim data As OleDbDataAdapter = New OleDbDataAdapter
                Dim dt As DataTable = New DataTable
                Dim aStrStringConnection As String


                ' Set the open state of our connection to "closed"
                Dim d As String = System.IO.Directory.GetCurrentDirectory()
                ' The path comes from the process's current directory, so the file must sit beside
                ' where the program was started.
                Dim aDbName As String = d & "\att2000.mdb"

                ' Create a connection for Access Database
                aStrStringConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & aDbName
                aOleDbConnection.ConnectionString = aStrStringConnection
                aOleDbCommand.Connection = aOleDbConnection
                aOleDbConnection.Open()

                Dim ProducCode As String


                ProducCode = "Select Top 1 LicenceCode From university"
                Dim cmd2 = New OleDbCommand(ProducCode, aOleDbConnection)
                Dim dreader As OleDbDataReader = cmd2.ExecuteReader()

                dreader.Read()
                If dreader.HasRows Then
                    Dim licencecode As String = dreader.Item("LicenceCode")
                    dreader.Close()

                    Return licencecode
                Else
                    Return "0"

                End If


            Catch ex2 As Exception
                Return "0"

            End Try

        End Try
    End Function


    ''' <summary>
    ''' Imports a log file chosen by the user through FK_USBLoadGeneralLogDataFromFile, saves each
    ''' record and then shows it. Count starts at 1 here.
    ''' </summary>
    Private Sub cmdUSBGetAllData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUSBGetAllData.Click
        LblRe.Text = "0"
        lblAll.Text = "0"
        gridLogView.Items.Clear()
        Dim dwSEnrollNumber As Integer
        Dim stdate As Date
        Dim nVerifyMode As Integer
        Dim nInOutMode As Integer
        Dim Count As Integer
        Dim FnResult As Long


        Dim strEnrollNumber As String = ""
        Dim strDate As String
        Dim aStrPath As String = ""

        lblMessage.Text = "در حالا انجام عملیات ..."

        lblAll.Text = "0"
        Application.DoEvents()


        ' Set Open File Dialog Initial Directory and Properties
        dlgOpen.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
        dlgOpen.Filter = "GLog Files (*.txt)|*.txt|All Files (*.*)|*.*"
        dlgOpen.FilterIndex = 1

        ' Check if user has selected a file to open
        If dlgOpen.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            aStrPath = dlgOpen.FileName
            dlgOpen.FileName = Nothing
        Else
            Return
        End If
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        FnResult = FK_USBLoadGeneralLogDataFromFile(gnCommHandleIndex, aStrPath)

        If FnResult <> 1 Then
            lblMessage.Text = ReturnResultPrint(FnResult)
        Else
            lblMessage.Text = "در حال دریافت اطلاعات ..."
            Application.DoEvents()

            Count = 1
            ' Devices that support string IDs return the enrollment number as text; otherwise it
            ' comes back as an integer.
            If FK_GetLogDataIsSupportStringID(gnCommHandleIndex) = 1 Then

                Do
                    ' The 16-space buffer is rebuilt each pass because the native call writes into
                    ' it.
                    strEnrollNumber = Space(16)

                    FnResult = FK_GetGeneralLogData_StringID(gnCommHandleIndex, strEnrollNumber, nVerifyMode, nInOutMode, stdate)

                    If FnResult <> 1 Then
                        If FnResult = -7 Then
                            FnResult = 1
                        End If
                        Exit Do
                    End If
                    strEnrollNumber = Trim(strEnrollNumber)
                    ' A non-numeric ID fails TryParse and leaves dwSEnrollNumber at 0, which is
                    ' then saved as user 0.
                    Integer.TryParse(strEnrollNumber, dwSEnrollNumber)
                    strDate = stdate.ToString("yyyy/MM/dd HH:mm:ss")
                    FuncSaveToDB(dwSEnrollNumber, strDate, nVerifyMode, nInOutMode)
                    FnResult = funcShowGeneralLogDataToGrid(Count, strEnrollNumber, dwSEnrollNumber _
                            , nVerifyMode, nInOutMode, strDate)
                    If FnResult = 0 Then
                        Exit Do
                    End If

                    Count = Count + 1
                Loop


            Else
                Do
                    strEnrollNumber = ""

                    FnResult = FK_GetGeneralLogData(gnCommHandleIndex, dwSEnrollNumber, nVerifyMode _
                                                    , nInOutMode, stdate)


                    If FnResult <> 1 Then
                        If FnResult = -7 Then
                            FnResult = 1
                        End If

                        Exit Do
                    End If
                    strDate = stdate.ToString("yyyy/MM/dd HH:mm:ss")
                    FuncSaveToDB(dwSEnrollNumber, strDate, nVerifyMode, nInOutMode)
                    FnResult = funcShowGeneralLogDataToGrid(Count, strEnrollNumber, dwSEnrollNumber _
                                            , nVerifyMode, nInOutMode, strDate)
                    If FnResult = 0 Then
                        Exit Do
                    End If

                    Count = Count + 1

                Loop


            End If

            ' The last-download stamp is written only when the loop ended at the normal end of the
            ' log.
            If FnResult = 1 Then
                lblMessage.Text = "اطلاعات از فایل فلش تخلیه شد."
                Dim d As DateTime
                d = Now
                Dim Laststrtime As String
                Laststrtime = d.ToString("HH:mm")

                If objcon.State = ConnectionState.Closed Then
                    objcon.Open()
                End If
                Dim cmdalter1 = New SqlCommand("update university set LastGetdataDate=@date,LastGetdataTime= @time,LastGetdataType= 'تخلیه فلش 2'", objcon)
                cmdalter1.Parameters.AddWithValue("@date", MiladiToShamsi(Now))
                cmdalter1.Parameters.AddWithValue("@time", Laststrtime)
                cmdalter1.ExecuteNonQuery()
                cmdalter1.Dispose()
            Else
                lblMessage.Text = ReturnResultPrint(FnResult)
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Parses a fixed-column text log line: enroll number from columns 10–19, verify mode from
    ''' 37–38, in/out mode from 40–41. Mid(str1, Len−19, 22) keeps only the last 20 characters,
    ''' which are split at position 12 into a date part and an 8-character time part joined by one
    ''' space.
    ''' </summary>
    Private Sub Split(ByVal str1 As String, ByRef vEnrollNumber As String, ByRef vdwDate As String,
                         ByRef vVerifyMode As String, ByRef vInOutMode As String)

        vEnrollNumber = Trim(Mid(str1, 10, 10))
        vdwDate = Trim(Mid(str1, Len(str1) - 19, 22))
        vdwDate = Trim(Mid(vdwDate, 1, 12)) + " " + Trim(Mid(vdwDate, 13, 8))
        vdwDate.Replace("-", "/")
        vInOutMode = Trim(Mid(str1, 40, 2))
        vVerifyMode = Trim(Mid(str1, 37, 2))
    End Sub

    ''' <summary>
    ''' After a Yes answer, clears every log record on the device between disabling and re-enabling
    ''' it. The button stays disabled meanwhile, because DoEvents could otherwise let a second click
    ''' start.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim ans As Integer = MessageBox.Show("تمامی ترددها از روی دستگاه حذف خواهد شد. آیا مطمئن هستید؟", "تایید حذف اطلاعات دستگاه", MessageBoxButtons.YesNoCancel)
        If ans = DialogResult.Cancel Then Exit Sub
        If ans = DialogResult.No Then Exit Sub


        If (ans = DialogResult.Yes) Then
            Button2.Enabled = False
            Dim FnResult As Integer


            lblMessage.Text = "Working..."
            Application.DoEvents()


            FnResult = FK_EnableDevice(gnCommHandleIndex, 0)

            If (FnResult <> 1) Then
                lblMessage.Text = "No Device"
                Button2.Enabled = True

                Exit Sub
            End If

            FnResult = FK_EmptyGeneralLogData(gnCommHandleIndex)


            lblMessage.Text = ReturnResultPrint(FnResult)

            FnResult = FK_EnableDevice(gnCommHandleIndex, 1)

            Button2.Enabled = True

        End If


    End Sub
    ''' <summary>
    ''' Each tick runs a full cycle of connect, download (only when the serial matched) and
    ''' disconnect, so no handle stays open between ticks.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        lblAll.Text = "0"
        LblRe.Text = "0"
        cmdOpenComm_Click(Nothing, e)
        If DevSerialOk Then
            Button1_Click(Nothing, e)
        End If
        cmdCloseComm_Click(Nothing, e)

    End Sub

    ''' <summary>
    ''' Same confirm, disable, act, re-enable pattern as Button2_Click, calling FK_BenumbAllManager
    ''' on the open handle.
    ''' </summary>
    Private Sub cmdBenumbManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBenumbManager.Click
        Dim FnResult As Long
        Dim ans As Integer = MessageBox.Show("قفل منوی دستگاه حذف خواهد شد. آیا مطمئن هستید؟", "تایید حذف اطلاعات دستگاه", MessageBoxButtons.YesNoCancel)
        If ans = DialogResult.Cancel Then Exit Sub
        If ans = DialogResult.No Then Exit Sub


        If (ans = DialogResult.Yes) Then
            cmdBenumbManager.Enabled = False

            lblMessage.Text = "Working..."
            Application.DoEvents()


            FnResult = FK_EnableDevice(gnCommHandleIndex, 0)
            If (FnResult <> 1) Then
                lblMessage.Text = "No Device"
                cmdBenumbManager.Enabled = True
                Exit Sub
            End If
            FnResult = FK_BenumbAllManager(gnCommHandleIndex)

            lblMessage.Text = ReturnResultPrint(FnResult)

            FnResult = FK_EnableDevice(gnCommHandleIndex, 1)
            cmdBenumbManager.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' XORs each character code with 135 and puts the result back at the same position, so the
    ''' length never changes. Running it twice gives back the input: 'A' (65) becomes 198, and 198
    ''' becomes 65 again. Button4_Click applies it before writing the password and
    ''' ReadConnectionString applies it after reading.
    ''' </summary>
    Function ConvertText(t As String)
        Dim temp As String = t
        Dim X As Integer
        Dim c As Integer
        For X = 0 To Len(t) - 1
            c = Asc(t(X))
            c = c Xor 135
            temp = temp.Substring(0, X) & Chr(c) & temp.Substring(X + 1, Len(temp) - X - 1)
        Next X
        Return temp
    End Function
    ''' <summary>
    ''' Builds the SQL connection string from the first record in server750.bin in the current
    ''' directory, with catalog GBGVKH and a 100-second timeout. Any failure, such as a missing
    ''' file, a rejected type or an empty array, returns "".
    ''' </summary>
    Function ReadConnectionString() As String
        Try
            Dim t As List(Of Srv_record) = ReadStructFromFile(Of Srv_record)(System.IO.Directory.GetCurrentDirectory + "\server750.bin").ToList()
            Dim server As String = t(0).server
            Dim user1 As String = t(0).User
            Dim pass1 As String = ConvertText(t(0).pass)
            ' Assigning to the function name builds the return value piece by piece; the final ";"
            ' ends the string.
            ReadConnectionString = "  Data Source=" + server.ToString
            ReadConnectionString += ";Initial Catalog=GBGVKH; Connection Timeout=100; User ID=" + user1.ToString
            ReadConnectionString += "; password =" + pass1.ToString
            ReadConnectionString += ";"
            Try
                lstEnrollData.Items.Add("Servername =" + server)
            Catch
            End Try

        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Serializable is required by BinaryFormatter; pass holds the ConvertText form of the
    ''' password.
    ''' </summary>
    <Serializable>
    Structure Srv_record
        Public server As String
        Public pass As String
        Public User As String
    End Structure

    ''' <summary>
    ''' Limits deserialization to T and T(): any other type name in the file throws
    ''' SerializationException, which ReadConnectionString turns into "".
    ''' </summary>
    Private Class RecordBinder(Of T)
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(T).FullName Then Return GetType(T)
            If typeName = GetType(T()).FullName Then Return GetType(T())
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in settings file: " & typeName)
        End Function
    End Class

    Private Sub WriteStructToFile(Of T)(ByVal arr() As T, ByVal filePath As String)
        ' OpenOrCreate writes from the start of the file without truncating it; bytes left after a
        ' shorter new record are not read, because Deserialize stops after the first object graph.
        Using stream As New System.IO.FileStream(filePath, System.IO.FileMode.OpenOrCreate)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            bf.Serialize(stream, arr)
        End Using
    End Sub

    ''' <summary>
    ''' FileMode.Open throws when the file is missing; ReadConnectionString turns that into "".
    ''' </summary>
    Private Function ReadStructFromFile(Of T)(ByVal filePath As String) As T()
        Using stream As New System.IO.FileStream(filePath, System.IO.FileMode.Open)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            ' The binder has to be set before Deserialize so that type names are checked while the
            ' stream is read.
            bf.Binder = New RecordBinder(Of T)()
            Return DirectCast(bf.Deserialize(stream), T())
        End Using
    End Function

    ''' <summary>
    ''' Saves the entered server, user and ConvertText-transformed password to server750.bin and
    ''' reads the file back, without reconnecting.
    ''' </summary>
    Private Sub Button3_Click_1(sender As Object, e As EventArgs)
        Dim netlist As New List(Of Srv_record)
        netlist.Add(New Srv_record With {.server = TextBox2.Text, .pass = ConvertText(TextBox4.Text), .User = TextBox3.Text})

        WriteStructToFile(netlist.ToArray(), System.IO.Directory.GetCurrentDirectory + "\server750.bin")
        Dim t As List(Of Srv_record) = ReadStructFromFile(Of Srv_record)(System.IO.Directory.GetCurrentDirectory + "\server750.bin").ToList()
    End Sub

    ''' <summary>
    ''' Saves the settings, then rebuilds the connection string from the file and reconnects;
    ''' success hides the settings panel. Each ReadConnectionString call also adds a "Servername ="
    ''' line to the list.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim netlist As New List(Of Srv_record)
        netlist.Add(New Srv_record With {.server = TextBox2.Text, .pass = ConvertText(TextBox4.Text), .User = TextBox3.Text})

        WriteStructToFile(netlist.ToArray(), System.IO.Directory.GetCurrentDirectory + "\server750.bin")
        Dim t As List(Of Srv_record) = ReadStructFromFile(Of Srv_record)(System.IO.Directory.GetCurrentDirectory + "\server750.bin").ToList()

        Try
            lstEnrollData.Items.Add(ReadConnectionString())
            objcon.ConnectionString = ReadConnectionString()
            objcon.Close()
            objcon.Open()
            Panel1.Visible = False
            lblMessage.Text = ""
        Catch ex As Exception
            Label7.Text = "تنظیمات اتصال را انجام دهید"
            lstEnrollData.Items.Add(objcon.ConnectionString)
            Panel1.Visible = True
        End Try

    End Sub
    ''' <summary>
    ''' Sends the PC's current local time to the device while the device is disabled, then
    ''' re-enables it.
    ''' </summary>
    Private Sub cmdSetDeviceTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetDeviceTime.Click
        Dim FnResult As Integer

        cmdSetDeviceTime.Enabled = False

        lblMessage.Text = "Working..."
        Application.DoEvents()

        FnResult = FK_EnableDevice(gnCommHandleIndex, 0)
        If (FnResult <> 1) Then
            lblMessage.Text = "No Device"
            cmdSetDeviceTime.Enabled = True
            Exit Sub
        End If
        Dim myPcTime = Now()
        FnResult = FK_SetDeviceTime(gnCommHandleIndex, myPcTime)
        lblMessage.Text = ReturnResultPrint(FnResult)
        FnResult = FK_EnableDevice(gnCommHandleIndex, 1)

        cmdSetDeviceTime.Enabled = True
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens a USB connection for the machine selected under SelectedDev2 and, after confirmation,
    ''' runs FK_BenumbAllManager between disabling and re-enabling the device. Only ProductType 9
    ''' proceeds.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ans As Integer = MessageBox.Show("قفل منوی دستگاه حذف خواهد شد. آیا مطمئن هستید؟", "تایید حذف اطلاعات دستگاه", MessageBoxButtons.YesNoCancel)
        If ans = DialogResult.Cancel Then Exit Sub
        If ans = DialogResult.No Then Exit Sub
        If (ans = DialogResult.Yes) Then
            Dim vnMachineNumber1 As Integer
            Dim commtype As Long
            If objcon.State = ConnectionState.Closed Then
                objcon.Open()
            End If
            Dim sqlcmd = New SqlCommand("select MachineNumber,ip, port,CommPassword,ProductType from AcMachines where MachineNumber=(select top 1 value_ From AcSet_table where name_ = 'SelectedDev2')", objcon)
            Dim dre As SqlDataReader = sqlcmd.ExecuteReader()
            dre.Read()
            If (dre.HasRows) Then
                Dim DevType = dre.Item("ProductType")
                If DevType = 9 Then
                    vnMachineNumber1 = dre.Item("MachineNumber")
                    commtype = Val(1261)
                Else
                    lblMessage.Text = "دستگاهی تعریف نشده است" & DevType
                    lstEnrollData.Items.Add(lblMessage.Text)
                    objcon.Close()
                    dre.Close()
                    Exit Sub
                End If
            End If
            gnCommHandleIndex = FK_ConnectUSB(vnMachineNumber1, commtype) 'Open the device communication firstly.
            Dim FnResult As Long
            Dim str As String
            If gnCommHandleIndex > 0 Then
                gbOpenFlag = True
                OwnerEnableButtons(True)

                cmdBenumbManager.Enabled = False

                lblMessage.Text = "Working..."
                Application.DoEvents()


                FnResult = FK_EnableDevice(gnCommHandleIndex, 0)
                If (FnResult <> 1) Then
                    lblMessage.Text = "No Device"
                    cmdBenumbManager.Enabled = True
                    dre.Close()
                    Exit Sub
                End If
                FnResult = FK_BenumbAllManager(gnCommHandleIndex)

                lblMessage.Text = ReturnResultPrint(FnResult)

                FnResult = FK_EnableDevice(gnCommHandleIndex, 1)
                cmdBenumbManager.Enabled = True
            Else
                FnResult = gnCommHandleIndex
                str = ReturnResultPrint(FnResult)
                MsgBox(str, MsgBoxStyle.OkOnly, "error")
                cmdOpenComm.Enabled = True

            End If
            dre.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same USB manager release as Button3_Click, but always uses machine number 1 and reads
    ''' nothing from the database.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        Dim ans As Integer = MessageBox.Show("قفل منوی دستگاه حذف خواهد شد. آیا مطمئن هستید؟", "تایید حذف اطلاعات دستگاه", MessageBoxButtons.YesNoCancel)
        If ans = DialogResult.Cancel Then Exit Sub
        If ans = DialogResult.No Then Exit Sub
        If (ans = DialogResult.Yes) Then
            Dim vnMachineNumber1 As Integer = 1
            Dim commtype As Long

            commtype = Val(1261)

            gnCommHandleIndex = FK_ConnectUSB(vnMachineNumber1, commtype) 'Open the device communication firstly.
            Dim FnResult As Long

            If gnCommHandleIndex > 0 Then
                gbOpenFlag = True
                OwnerEnableButtons(True)

                cmdBenumbManager.Enabled = False

                lblMessage.Text = "Working..."
                Application.DoEvents()


                FnResult = FK_EnableDevice(gnCommHandleIndex, 0)
                If (FnResult <> 1) Then
                    lblMessage.Text = "No Device"
                    cmdBenumbManager.Enabled = True
                    Exit Sub
                End If
                FnResult = FK_BenumbAllManager(gnCommHandleIndex)

                lblMessage.Text = ReturnResultPrint(FnResult)

                FnResult = FK_EnableDevice(gnCommHandleIndex, 1)
                cmdBenumbManager.Enabled = True
            Else
                FnResult = gnCommHandleIndex
                Dim str As String = ReturnResultPrint(FnResult)
                MsgBox(str, MsgBoxStyle.OkOnly, "error")
                cmdOpenComm.Enabled = True
            End If


        End If
    End Sub
End Class
