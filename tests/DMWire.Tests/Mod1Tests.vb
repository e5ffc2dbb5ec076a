Imports Gslsn08.Win.Forms

''' <summary>The number helpers of Mod1 as the rest of the program calls them.</summary>
Public Class Mod1Tests

    <Fact>
    Public Sub RoundingHoldsTheExamplesOfItsComments()
        ' MyRoundUp goes away from zero and MyRoundDown toward zero for both signs. MyRound takes
        ' a 5 away from zero (2.345 to 2.35, where banker's rounding would give 2.34). A negative
        ' digit count works left of the point: 123.4 rounded down at -1 is 120.
        Assert.Equal(1.24D, MyRoundUp(1.231D, 2))
        Assert.Equal(-1.24D, MyRoundUp(-1.231D, 2))
        Assert.Equal(1.23D, MyRoundDown(1.239D, 2))
        Assert.Equal(-1.23D, MyRoundDown(-1.239D, 2))
        Assert.Equal(2.35D, MyRound(2.345D, 2))
        Assert.Equal(-2.35D, MyRound(-2.345D, 2))
        Assert.Equal(120D, MyRoundDown(123.4D, -1))
    End Sub

    <Fact>
    Public Sub ScopeMaxValueFindsTheLargestInRangeOrTheSmallestAtOrOverTheEnd()
        Dim values As Decimal() = {6D, 1.5D, 4.2D, 3D, 4D}
        ' With end 4, the largest value below 4 is 3, and 4.2 and 6 are left out; bln False lets 4
        ' itself count; with start 3.5 nothing lies from 3.5 to below 4, so the result is 0.
        Assert.Equal(3D, ScopeMaxValue(values, 4D))
        Assert.Equal(4D, ScopeMaxValue(values, 4D, bln:=False))
        Assert.Equal(0D, ScopeMaxValue(values, 4D, scopeStart:=3.5D))

        Dim list As New ArrayList(values)
        ' The ArrayList overload must give the same results as the array one.
        Assert.Equal(3D, ScopeMaxValue(list, 4D))
        Assert.Equal(4D, ScopeMaxValue(list, 4D, bln:=False))
    End Sub

    <Fact>
    Public Sub NumberOfConvertsFullWidthDigitsOnlyWhenAsked()
        ' Full-width digits count as a number only when the second argument is True, after
        ' conversion to half width; a minus sign and a decimal point are accepted.
        Assert.Equal("12.5", NumHalfConvert("１２.５"))
        Assert.True(NumberOf("１２.５", True))
        Assert.False(NumberOf("１２.５"))
        Assert.False(NumberOf("abc", True))
        Assert.Equal("yes", MyIIF(NumberOf("-3.25"), "yes", "no"))
    End Sub

    <Fact>
    Public Sub CheckValueScopeShowsTheRangeAndClearsTheBoxWhenTold()
        Dim box As New TextBox_Cust()
        Using boxes As New MessageBoxAnswers()
            ' A blank box passes and 90.0 is inside the inclusive range. 90.1 fails and keeps its
            ' text unless del is True, which clears it. A bound that does not parse fails without
            ' a box, so only the two range failures show one.
            Assert.True(CheckValueScope(box, "1.0", "90.0"))
            box.Text = "90.0"
            Assert.True(CheckValueScope(box, "1.0", "90.0"))
            box.Text = "90.1"
            Assert.False(CheckValueScope(box, "1.0", "90.0"))
            Assert.Equal("90.1", box.Text)
            Assert.False(CheckValueScope(box, "1.0", "90.0", True))
            Assert.Equal("", box.Text)
            box.Text = "5"
            Assert.False(CheckValueScope(box, "one", "90.0"))
            Assert.Equal(New String() {"入力値の規定オーバー", "入力値の規定オーバー"}, boxes.Captions)
        End Using
    End Sub
End Class
