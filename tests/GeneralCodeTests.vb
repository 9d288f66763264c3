''' <summary>
''' Pins down the shared text, number and time helpers by their results on sample inputs. These
''' include boundary values, and empty or Nothing input that must give False or zero rather than
''' throw.
''' </summary>
Public Class GeneralCodeTests

    <Fact>
    Public Sub IsDoubleAndIsIntegerTakeInclusiveBoundsAndNeverThrow()
        Assert.True(IsDouble("0.0001", 0.0001))
        Assert.True("14".IsDouble(0, 14))
        Assert.False("14.01".IsDouble(0, 14))
        ' Surrounding spaces are accepted, while 14.01, just above the inclusive top bound, is
        ' rejected.
        Assert.True(" 6.5 ".IsDouble(0, 14))
        Assert.False(IsDouble(""))
        Assert.False(IsDouble(Nothing))
        Assert.False(IsDouble("abc"))
        Assert.True(IsInteger("20", 20, 100))
        Assert.True(IsInteger("100", 20, 100))
        Assert.False(IsInteger("150", 20, 100))
        Assert.False(IsInteger("2.5", 0, 10))
        Assert.False(IsInteger("", 0, 10))
        Assert.False(IsInteger(Nothing, 0, 10))
    End Sub

    <Fact>
    Public Sub TextParsingReadsNumbersLettersAndPorts()
        Assert.Equal(3, ExtractNumberFromString("Pump 3"))
        Assert.Equal(12, ExtractNumberFromString("Address 12"))
        Assert.Equal(0, ExtractNumberFromString("None"))
        Assert.True(IsAlpha("B"))
        Assert.False(IsAlpha(""))
        Assert.False(IsAlpha("1"))
        Assert.Equal(1, ReturnPortFromPortLetter("A"))
        Assert.Equal(8, ReturnPortFromPortLetter("H"))
        ' Letters A to H map to ports 1 to 8; anything else, including two letters, gives zero or
        ' less.
        Assert.True(ReturnPortFromPortLetter("I") <= 0)
        Assert.True(ReturnPortFromPortLetter("") <= 0)
        Assert.True(ReturnPortFromPortLetter("AB") <= 0)
    End Sub

    <Fact>
    Public Sub FormatTimeGivesHoursMinutesSecondsAndGetTimeReadsItBack()
        Assert.Equal("1:02:03", FormatTime(New TimeSpan(1, 2, 3), False, True, True, True, False))
        ' With these flags, 13 is read as seconds; in the two-argument form, 3.5 is read as hours.
        Assert.Equal("0:00:13", FormatTime(13, False, True, True, True, False))
        Assert.Equal("3:30:00", FormatTime(3.5, False))
        ' 3.5 hours formats as 3:30:00 and reads back as 12600 seconds.
        Assert.Equal(3.5 * 3600, GetTime(FormatTime(3.5, False)))
        Assert.Equal(4 * 3600 + 5, GetTime("4:00:05"))
    End Sub

    <Fact>
    Public Sub NumbersAreLimitedAndCutToWholeParts()
        Assert.Equal(5.0, GetWholeNumberPortion(5.7, True))
        ' The whole part truncates toward zero, so -5.7 gives -5, not -6.
        Assert.Equal(-5.0, GetWholeNumberPortion(-5.7, True))
        Assert.Equal(30.0, EnforceLimits(45, -10, 30))
        Assert.Equal(-10.0, EnforceLimits(-45, -10, 30))
        Assert.Equal(12.5, EnforceLimits(12.5, -10, 30))
        Assert.Equal(Color.FromArgb(0, 255, 102), GetColor(100, 0, 60, 0))
    End Sub

End Class
