''' <summary>
''' Transforms text by character codes and gates the decoded result on a check letter. FEncode turns
''' each input character into two characters. FDecode rebuilds text from the codes in Dcode and
''' returns it only when Level equals the letter NNAMD picks; otherwise it returns an empty string.
''' </summary>
Public Class FCode
    Public Shared Sub FEncode(ByVal SCode As String, ByVal Dcode As String, ByRef Fcode As String, ByVal Level As String)
        Dim s1, s2, s0 As Integer
        Dim s3 As String

        s3 = ""
        s1 = Len(SCode)
        For i = 1 To s1
            ' Each character becomes a high byte of Asc("9") and a low byte of (64 + 10 * code)
            ' Mod 251. For example, "A" (65) gives 714 Mod 251 = 212.
            s2 = Asc(Mid(SCode + "   ", i))
            s0 = Asc("9")
            s2 = (s0 * 256 + ((64 + 10 * s2) Mod 251))
            s3 = s3 & Chr(s2 \ 256) & Chr(s2 Mod 256)

        Next i
        Fcode = s3
    End Sub

    Public Shared Function FDecode(ByVal SCode As String, ByVal Dcode As String, ByVal Level As String) As String
        Dim s1, s2, s3, s0 As Integer
        Dim s4 As String

        s4 = ""
        s1 = Len(Dcode)
        s2 = 0
        s3 = 1
        For i = 1 To s1
            ' Works like long division by 10, carrying each remainder into the next code, plus
            ' one.
            s0 = Int((Asc(Dcode.Chars(i - 1)) * 256 + s2) / 10) + 1
            s2 = (Asc(Dcode.Chars(i - 1)) * 256 + s2) Mod 10
            s3 = s3 + 1

            ' Every second output character is XORed with the character just before it.
            If s3 > 2 Then
                s4 = s4 & Chr(Asc(s4.Chars(i - 2)) Xor s0)
                s3 = 1
            Else
                s4 = s4 & Chr(s0)
            End If
        Next

        If Level <> NNAMD(Len(SCode + Len(s4)) Mod 5) Then
            FDecode = ""
        Else
            FDecode = s4
        End If
    End Function


    ''' <summary>
    ''' Maps 0 to 4 to a letter; any other value falls through and returns that number as text.
    ''' </summary>
    Private Shared Function NNAMD(ByVal NO As Integer) As String
        Select Case NO
            Case 0 : Return "H"
            Case 1 : Return "R"
            Case 2 : Return "M"
            Case 3 : Return "S"
            Case 4 : Return "D"
        End Select
        NNAMD = NO
    End Function


End Class
