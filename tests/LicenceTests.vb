''' <summary>
''' Checks that the licence code has eight characters, comes out the same for the same text and
''' changes when the text changes.
''' </summary>
Public Class LicenceTests
    <Fact>
    Public Sub LicenceCodeDependsOnTheTextOnly()
        Dim code As String = Lizenzierung.GetLicensecode("4711ABCDEFGH")
        Assert.Equal(8, code.Length)
        Assert.Equal(code, Lizenzierung.GetLicensecode("4711ABCDEFGH"))
        Assert.NotEqual(code, Lizenzierung.GetLicensecode("4712ABCDEFGH"))
    End Sub
End Class
