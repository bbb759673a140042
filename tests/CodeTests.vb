' The code helpers, and the licence refusals that need no database.
Public Class CodeTests
    <Fact>
    Public Sub FEncodeMapsEachCharacterToTwo()
        Dim result As String = ""
        FCode.FEncode("01", "", result, "")
        Assert.Equal("9*94", result)
    End Sub

    <Fact>
    Public Sub FDecodeGivesTextOnlyForTheMatchingLevel()
        Dim code As String = Chr(1) & Chr(2)
        Assert.Equal(Chr(26) & ".", FCode.FDecode("12", code, "S"))
        ' The same two-character code gives text for level S and an empty string for level H.
        Assert.Equal("", FCode.FDecode("12", code, "H"))
    End Sub

    <Fact>
    Public Sub Decode64ReversesEncode64()
        Dim encoded = ActivityCode.Encode64("Belleno 2026")
        ' Checking that the encoded text differs stops the round trip from passing when Encode64
        ' hands back its input unchanged.
        Assert.NotEqual("Belleno 2026", encoded)
        Assert.Equal("Belleno 2026", ActivityCode.Decode64(encoded))
    End Sub

    <Fact>
    Public Sub ACodeThatDoesNotDecodeIsRefused()
        Assert.Equal("0", ActivityCode.DeCodeStr("x"))
        Assert.Equal("0", ActivityCode.DeCodeStr("ABCDEFGHIJKL"))
        Dim s As String = "", n As Integer, list As ArrayList = Nothing
        ' The "0" that DeCodeStr gives for a refused code is passed on to GetLicenceItem, which
        ' must refuse it and leave the list Nothing.
        Assert.False(ActivityCode.GetLicenceItem("0", s, s, s, s, s, s, s, s, s, s, s, s, s, s, n, list))
        Assert.Null(list)
    End Sub
End Class
