Imports System.Windows.Forms
Imports WebControl
Imports Xunit

''' <summary>012_WebControl: the calculator dialog, opened as its callers open it and worked through its keys and buttons.</summary>
<Collection("Dialogs")>
Public Class Part012Tests

    ''' <summary>
    ''' Opens the calculator, works it through keys then buttons (named, as their captions are blank)
    ''' and a last key, and returns its answer.
    ''' </summary>
    Private Shared Function Calculate(ByVal typed As Keys(), Optional ByVal buttons As String() = Nothing, Optional ByVal lastKey As Keys = Keys.Enter) As Decimal
        Reset(GetType(frmCalculator), "msgString")
        Dim answer = Open(Function() New frmCalculator().dispalyCal("0"c))
        Dim calculator As Form = Find("WebControl.frmCalculator")
        Press(calculator, typed)
        Dialogs.Click(calculator, If(buttons, New String() {}))
        Press(calculator, lastKey)
        Return CDec(Closed(answer))
    End Function

    <Fact>
    Public Sub TheCalculatorComputesWhatIsTypedOnItsKeysAndButtons()
        ' 12.5 * 4 on the keyboard, + 3 on the buttons, Enter.
        Assert.Equal(53D, Calculate({Keys.D1, Keys.D2, Keys.OemPeriod, Keys.D5, Keys.Multiply, Keys.NumPad4}, {"cPlus", "c3"}))
    End Sub

    <Theory>
    <InlineData("2+3*4", 20)>
    <InlineData("9-4/2", 2.5)>
    <InlineData("7.5.1+1", 8.51)>
    Public Sub OperatorsApplyFromLeftToRight(ByVal sum As String, ByVal expected As Decimal)
        Dim keyOf As New Dictionary(Of Char, Keys) From {{"+"c, Keys.Add}, {"-"c, Keys.Subtract}, {"*"c, Keys.Multiply}, {"/"c, Keys.Divide}, {"."c, Keys.Decimal}}
        Dim typed = sum.Select(Function(c) If(Char.IsDigit(c), Keys.D0 + (AscW(c) - AscW("0"c)), keyOf(c))).ToArray()
        Assert.Equal(expected, Calculate(typed))
    End Sub

    <Fact>
    Public Sub PercentTakesTheEntryAsAShareOfTheTotalAndCloses()
        ' 200 + 10 % is 200 + 20.
        Assert.Equal(220D, Calculate({Keys.D2, Keys.D0, Keys.D0, Keys.Add, Keys.D1, Keys.D0}, lastKey:=Keys.P))
    End Sub

    <Fact>
    Public Sub DivisionByZeroLeavesTheTotal()
        Assert.Equal(8D, Calculate({Keys.D8, Keys.Divide, Keys.D0}))
    End Sub

    <Fact>
    Public Sub AnEmptyEntryAddsNothing()
        Assert.Equal(0D, Calculate({}))
        Assert.Equal(5D, Calculate({Keys.D5, Keys.Add}))
        Assert.Equal(5D, Calculate({Keys.D5, Keys.Add, Keys.Back}))
    End Sub
End Class
