''' <summary>
''' Turns a licence string into named fields using a private 64-symbol alphabet that packs bytes six
''' bits at a time. Encode64 and Decode64 are inverses over the Codes64 table. DeCodeStr unwraps a
''' framed string with Decode64, checks its checksum, and returns the body or "0". That result is
''' what GetLicenceItem takes as FinalLicence. GetLicenceItem then fills its ByRef outputs in the
''' order the fields appear, so the field layout and the index steps must stay in step.
''' </summary>
Public Class ActivityCode
    ''' <summary>
    ''' Each character's position in this table is its 6-bit value, 0 to 63, so Encode64 and
    ''' Decode64 must share it unchanged.
    ''' </summary>
    Private Shared Codes64 = "3975482160CAFEDIOHGLXKBJNMRQPUTSWVZYcafedimhglkjobnrvqputsxwzy+/"
    Public Shared Function Encode64(ByVal S As String) As String
        Dim Bits, Value As Integer
        Dim Code As Integer
        Value = 0
        Bits = 0
        Encode64 = ""

        For i = 0 To Len(S) - 1
            Code = Asc(S.Chars(i))
            ' After the inner loop at most 5 bits remain, so adding one single-byte character
            ' keeps at most 13 pending bits.
            Value = (Value * 256) + Code
            Bits = Bits + 8

            While Bits >= 6
                Bits = Bits - 6
                ' The top six pending bits become the next symbol, and the Mod keeps only the bits
                ' not yet emitted. For byte 65, Value is 65 and Bits is 8; Bits becomes 2, Code is
                ' 16 and Value is 1.
                Code = Int(Value / (1 << Bits))
                Value = Value Mod (1 << Bits)
                Encode64 = Encode64 + Codes64(Code)
            End While

        Next

        ' Leftover bits are shifted left into one final zero-padded symbol, and no padding
        ' character is added. Continuing the example, Value 1 with 2 bits gives 1 << 4 = 16.
        If Bits > 0 Then
            Code = Value << (6 - Bits)
            Encode64 = Encode64 + Codes64(Code)
        End If
    End Function

    Public Shared Function Decode64(ByVal S As String) As String
        Dim Bits, Value As Integer
        Dim Code As Integer
        Dim Result As String

        Value = 0
        Bits = 0
        Result = ""

        For i = 0 To Len(S) - 1
            ' InStr is 1-based, so subtracting one gives the symbol's value; a character outside
            ' the table gives -1.
            Code = InStr(Codes64, S.Chars(i)) - 1

            If Code < 0 Then
                Exit Function
            End If

            Value = (Value * 64) + Code
            Bits = Bits + 6

            ' Once eight bits are pending, the top eight become one character and the rest stay. A
            ' final group shorter than eight bits, like Encode64's padding, is dropped.
            If Bits >= 8 Then
                Bits = Bits - 8
                Code = Value >> Bits
                Value = Value Mod (1 << Bits)
                Code = Code Mod 256
                Result = Result + Chr(Code)
            End If

        Next

        Return Result
    End Function

    ''' <summary>
    ''' Expects two header symbols, six symbols holding the checksum, then the encoded body. A
    ''' string shorter than eight characters throws and yields "0".
    ''' </summary>
    Public Shared Function DeCodeStr(ByVal Str As String) As String
        Dim h As Integer
        Dim r, k As String
        Dim s1 As Integer

        Try
            s1 = 0
            r = Decode64(Str.Substring(0, 2))
            k = Str.Substring(2, 6)
            k = Decode64(k)
            Str = Str.Substring(8, Len(Str) - 8)

            ' The checksum is the XOR of the character codes of the still-encoded body, not of the
            ' decoded text.
            For h = 0 To Len(Str) - 1
                s1 = s1 Xor Asc(Str.Chars(h))
            Next

            Str = Decode64(Str)

            ' The six checksum symbols decode to four characters, which are read as a number here;
            ' a mismatch or a conversion failure gives "0".
            If Int(k) <> s1 Then
                Return "0"
            End If

            Return Str
        Catch ex As Exception
            Return "0"
        End Try
    End Function


    Public Shared Function GetLicenceItem(ByVal FinalLicence As String, ByRef CoCode As String, ByRef CoName As String, ByRef SoftwareType As String, ByRef SoftwareLevel As String, ByRef Payroll As String, ByRef Crm As String, ByRef Sale As String, ByRef Inv As String, ByRef Acc As String, ByRef Li6 As String, ByRef Li7 As String, ByRef Li8 As String, ByRef Li9 As String, ByRef Li10 As String, ByRef DeviceCount As Integer, ByRef DeviceArray As ArrayList) As Boolean
        Try


            If FinalLicence = "0" Then
                Return False
            End If


            CoCode = ""
            Dim i As Integer
            i = 0
            ' Leading ASCII digits, codes 48 to 57, form CoCode.
            While Asc(FinalLicence.Chars(i)) < 58 And Asc(FinalLicence.Chars(i)) > 47
                CoCode = CoCode & FinalLicence.Chars(i)
                i = i + 1
            End While
            ' CoName runs up to the first digit followed by three copies of the separator
            ' character, and that digit is SoftwareType.
            While Not (Asc(FinalLicence.Chars(i)) < 58 And Asc(FinalLicence.Chars(i)) > 47 And FinalLicence.Chars(i + 1) = "د" And FinalLicence.Chars(i + 2) = "د" And FinalLicence.Chars(i + 3) = "د")
                CoName = CoName & FinalLicence.Chars(i)
                i = i + 1
            End While
            SoftwareType = FinalLicence.Chars(i)
            ' Skips SoftwareType and the three separators, then reads a three-digit device count.
            i = i + 4
            DeviceCount = Int(FinalLicence.Chars(i) & FinalLicence.Chars(i + 1) & FinalLicence.Chars(i + 2))
            i = i + 3
            DeviceArray = New ArrayList
            Dim NowDevice As Integer
            Dim v As Integer
            NowDevice = 0
            ' Each device entry is exactly 13 characters. With DeviceCount 2, the entries span 26
            ' characters.
            For v = 0 To DeviceCount - 1
                DeviceArray.Add(FinalLicence.Substring(i, 13))
                NowDevice = NowDevice + 1
                i = i + 13
            Next
            ' Skips two characters. Each of the next ten flag characters becomes "1" only when it
            ' is "1"; anything else becomes "0".
            i = i + 2
            If FinalLicence(i) = "1" Then
                Payroll = "1"
            Else : Payroll = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Crm = "1"
            Else : Crm = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Sale = "1"
            Else : Sale = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Inv = "1"
            Else : Inv = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Acc = "1"
            Else : Acc = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Li6 = "1"
            Else : Li6 = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Li7 = "1"
            Else : Li7 = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Li8 = "1"
            Else : Li8 = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Li9 = "1"
            Else : Li9 = "0"
            End If
            i = i + 1
            If FinalLicence(i) = "1" Then
                Li10 = "1"
            Else : Li10 = "0"
            End If
            i = i + 1

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
