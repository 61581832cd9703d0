Public Class CommonTests
    <Fact>
    Public Sub StringToDoubleReadsGermanNumbersAndGivesZeroForText()
        Assert.Equal(1234.5, StringToDouble("1.234,5"))
        Assert.Equal(0.0, StringToDouble("keine Zahl"))
    End Sub
End Class
