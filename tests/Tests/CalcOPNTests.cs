/*
 * Checks the CalcOPN evaluator. Eval returns the value of the first ';'-separated part of a
 * program, and Continue runs the next part with the variables kept, leaving Result and Program_End
 * set. A failed Eval leaves an error code in error, the input read up to the fault in Error_Str,
 * and a message in Error_Text.
 */
using calc;
using Xunit;

namespace Tests
{
    public class CalcOPNTests
    {
        [Fact]
        public void EvalGivesTheValueOfAPlainExpression()
        {
            Assert.Equal(14, new CalcOPN().Eval("2+3*4"));
        }

        [Fact]
        public void OperatorsLeftAtTheEndAreCompiled()
        {
            var calc = new CalcOPN();
            Assert.Equal(5, calc.Eval("8-2-1"));
            Assert.Equal(6, calc.Eval("sqrt(16)+abs(-2)"));
            // Unary minus binds looser than '^', so 2^2 is taken first and negated.
            Assert.Equal(-4, calc.Eval("-2^2"));
            Assert.Equal(5, calc.Eval("2+3;"));
        }

        [Fact]
        public void ContinueRunsTheNextPartWithTheVariable()
        {
            var calc = new CalcOPN();
            // Eval returns 6 from the assignment only; the text in braces after the last part does
            // not stop it.
            Assert.Equal(6, calc.Eval("a=5+1;a*2 {twice a}"));
            Assert.False(calc.Program_End);
            Assert.Equal(CalcOPN.OK, calc.Continue());
            Assert.Equal(12, calc.Result);
            Assert.True(calc.Program_End);
            // A new Eval starts the program over, so Program_End from the last run does not block
            // Continue.
            Assert.Equal(5, calc.Eval("a=5;2*a"));
            calc.Continue();
            Assert.Equal(10, calc.Result);
        }

        [Fact]
        public void FinancialFunctionTakesItsArguments()
        {
            // proc takes two ':'-separated arguments, and 25 equals 50/200*100.
            Assert.Equal(25, new CalcOPN().Eval("proc(200:50)"));
            // 100*1.1^2 is 121 only up to rounding, so the value is compared to 9 decimals.
            Assert.Equal(121, new CalcOPN().Eval("cproc(100:10:2)"), 9);
        }

        [Fact]
        public void DegreesWhenRadianGradusFlagIsFalse()
        {
            var calc = new CalcOPN { RadianGradusFlag = false };
            Assert.Equal(1, calc.Eval("sin(90)"), 12);
            Assert.Equal(90, calc.Eval("asin(1)"), 12);
        }

        [Theory]
        [InlineData("(1+2", CalcOPN.RB_Absent, "(1+2")]
        [InlineData("1+2)", CalcOPN.LB_Absent, "1+2)")]
        [InlineData("x+1", CalcOPN.Variable_Error, "x")]
        [InlineData("foo(1)", CalcOPN.Unknown_Function, "foo")]
        [InlineData("proc(1)", CalcOPN.Argument_Error, "proc(1)")]
        [InlineData("sin(1:2)", CalcOPN.Argument_Error, "sin(1:")]
        [InlineData("2 3", CalcOPN.Sintax_Error, "2 3")]
        [InlineData("2#3", CalcOPN.Unknown_Command, "2#")]
        public void ErrorsGiveTheirCodeAndTheInputUpToTheFault(string input, uint code, string errorStr)
        {
            var calc = new CalcOPN();
            calc.Eval(input);
            Assert.Equal(code, calc.error);
            Assert.Equal(errorStr, calc.Error_Str);
        }

        [Fact]
        public void ErrorTextHoldsTheMessageInEachLanguage()
        {
            var calc = new CalcOPN();
            calc.Eval("(1+2");
            // Error_Text is indexed [language, code], with row 1 holding English and row 0
            // Russian.
            Assert.Equal("There is no right bracket", calc.Error_Text[1, calc.error]);
            Assert.Equal("Отсутствует правая скобка", calc.Error_Text[0, calc.error]);
        }
    }
}
