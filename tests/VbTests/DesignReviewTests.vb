Imports torlanix
Imports Xunit

' Part 005's design-review (FLSJSH) and acceptance (FLYSJC) modules: the Code 39 barcode their
' project and sub-project numbers are printed with.
Public Class DesignReviewTests

    <Fact>
    Public Sub ProjectNumberBarcodeIsUpperCasedFramedAndCarriesItsMod43CheckCharacter()
        Dim c As New Code39
        ' A=10, B=11: (10+11) Mod 43 = 21, the value of L.
        Assert.Equal(c.Encode39("*ABL*", 0, 0), c.Encode39("ab", 1, 1))
        ' Without ValidateCode the check sum is worked out but not appended.
        Assert.Equal(c.Encode39("*AB*", 0, 0), c.Encode39("AB", 1, 0))
        Assert.Equal(30, c.Encode39("*1*", 0, 0).Length)
    End Sub

End Class
