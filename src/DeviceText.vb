''' <summary>
''' Texts for the time clock's result codes, verify modes and in/out modes, as Form1 shows them.
''' </summary>
Public Module DeviceText
    ''' <summary>
    ''' 1 is success, 0 no answer from the device, -7 the end of the log; the other negative codes
    ''' are the errors of the device calls.
    ''' </summary>
    Public Function ReturnResultPrint(ByVal anResultCode As Long) As String
        Select Case anResultCode
            Case 1 : Return "Success"
            Case 0 : Return "No answer from the device"
            Case -1 : Return "No open link to the device"
            Case -2 : Return "Device not found"
            Case -3 : Return "Wrong machine number"
            Case -4 : Return "Wrong communication password"
            Case -5 : Return "Log file could not be read"
            Case -6 : Return "Not supported by the device"
            Case -7 : Return "End of the log data"
        End Select
        Return "Unknown error (" & anResultCode & ")"
    End Function

    ''' <summary>
    ''' The low byte of anIoMode is the door (in/out) mode, the next byte the door event (0 to 10).
    ''' </summary>
    Public Sub GetIoModeAndDoorMode(ByVal anIoMode As Integer, ByRef anDoorMode As Long, ByRef anMode As Long)
        anDoorMode = anIoMode And &HFF
        anMode = (anIoMode >> 8) And &HFF
    End Sub

    Public Function GetStringVerifyMode(ByVal anVerifyMode As Integer) As String
        Return "Verify " & anVerifyMode
    End Function
End Module
