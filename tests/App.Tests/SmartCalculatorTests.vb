''' <summary>
''' Drives the calculator form only through its own controls: tests set the single rich text box or
''' click buttons found by caption, then pump messages before reading the single label. Each test
''' instance creates, shows and disposes its own form, so values such as Ans carry over only within
''' one test.
''' </summary>
Public Class SmartCalculatorTests
    Implements IDisposable

    Private ReadOnly calculator As New CALC.SmartCalculator()
    Private ReadOnly input As RichTextBox
    Private ReadOnly result As Label

    Public Sub New()
        calculator.Show()
        ' Single throws unless exactly one control of this type sits directly on the form.
        input = calculator.Controls.OfType(Of RichTextBox)().Single()
        result = calculator.Controls.OfType(Of Label)().Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        calculator.Dispose()
    End Sub

    ' Pumps the message loop long enough for the 500 ms timer to evaluate the input.
    Private Sub WaitForTimer()
        ' The 1200 ms window leaves room for at least one timer tick; DoEvents lets the tick run
        ' on this thread.
        Dim until As Date = Date.Now.AddMilliseconds(1200)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Sub Click(ParamArray captions() As String)
        For Each caption In captions
            ' Captions must match exactly; a missing or repeated caption makes Single throw.
            calculator.Controls.OfType(Of Button)().Single(Function(b) b.Text = caption).PerformClick()
        Next
    End Sub

    Private Function Typed(expression As String) As String
        input.Text = expression
        WaitForTimer()
        Return result.Text
    End Function

    <Theory>
    <InlineData("2+3*4", "14")>
    <InlineData("1/3", "0.33333")>
    <InlineData("5!", "120")>
    <InlineData("2+", "0")>
    <InlineData("sqrt()", "0")>
    Public Sub TypedExpressionShowsItsValue(expression As String, shown As String)
        Assert.Equal(shown, Typed(expression))
    End Sub

    <Fact>
    Public Sub FunctionButtonPutsTheCaretInsideItsBrackets()
        Click("√", "1", "6")
        WaitForTimer()
        Assert.Equal("sqrt(16)", input.Text)
        Assert.Equal("4", result.Text)
    End Sub

    <Fact>
    Public Sub ClickedConstantAndFunctionAreEvaluated()
        Click("π")
        WaitForTimer()
        Assert.Equal("3.14159", result.Text)
        Click("AC", "log", "1", "0", "0")
        WaitForTimer()
        Assert.Equal("2", result.Text)
    End Sub

    <Fact>
    Public Sub AnsStandsForTheLastResult()
        Typed("2+3*4")
        ' Both expectations use Ans = 14 from the line above: 14*2 = 28 and 14*23 = 322.
        Assert.Equal("28", Typed("Ans*2"))
        Assert.Equal("322", Typed("Ans*23"))
    End Sub

    <Fact>
    Public Sub PercentBetweenTwoNumbers()
        Assert.Equal("10", Typed("50%20"))
    End Sub

    <Fact>
    Public Sub ACClearsTheInputAndShowsZero()
        Typed("7*6")
        Click("AC")
        ' Checked without waiting, so AC must update both controls at once.
        Assert.Equal("", input.Text)
        Assert.Equal("0", result.Text)
    End Sub

    <Fact>
    Public Sub EqualsCopiesTheResultIntoTheInput()
        Typed("2+3*4")
        Click("=")
        Assert.Equal("14", input.Text)
        Typed("1/1000000")
        Click("=")
        ' Five-decimal display, as with 1/3 = 0.33333, would show 0 here; the assertion expects
        ' the copied text to still give 1.
        Assert.Equal("1", Typed(input.Text & "*1000000"))
    End Sub
End Class
