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
        ' Z=35, 4=4: 39 is the value of $; the stop symbol * is never a check character.
        Assert.Equal(c.Encode39("*Z4$*", 0, 0), c.Encode39("Z4", 1, 1))
        ' I is 001001100, with three wide elements like every other character.
        Assert.Equal("0100101000" & "0010011000" & "0100101000", c.Encode39("I", 0, 0))
    End Sub

End Class
