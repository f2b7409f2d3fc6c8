/*
 * Runs Calculator.Program.Main with given arguments and captures what it prints. The tests check
 * the exit code, the two-decimal result, which sign selects each operation, and the Chinese
 * message printed for wrong use.
 */
using System;
using System.IO;
using Xunit;

namespace Tests
{
    public class CalculatorTests
    {
        private static (int code, string output) Run(params string[] args)
        {
            TextWriter saved = Console.Out;
            var output = new StringWriter();
            Console.SetOut(output);
            try
            {
                // The finally block puts the console back even if Main throws, so later tests
                // print to the real console again.
                int code = Calculator.Program.Main(args);
                return (code, output.ToString().Trim());
            }
            finally
            {
                Console.SetOut(saved);
            }
        }

        [Fact]
        public void AddPrintsTwoDecimalsAndReturnsZero()
        {
            Assert.Equal((0, "7.00"), Run("3", "+", "4"));
        }

        [Fact]
        public void EachSignFamilyPicksItsOperation()
        {
            Assert.Equal((0, "12.00"), Run("3", "x", "4"));
            // 3 d 4 gives 0.75, so 'd' divides.
            Assert.Equal((0, "0.75"), Run("3", "d", "4"));
            Assert.Equal((0, "-1.00"), Run("3", "减", "4"));
            Assert.Equal((0, "5.00"), Run("2", "加", "3"));
        }

        [Fact]
        public void WrongUseReturnsOneWithItsMessage()
        {
            Assert.Equal((1, "参数不足, 请重试"), Run("3", "+"));
            Assert.Equal((1, "参数过多, 请重试"), Run("3", "+", "4", "5"));
            // '*' is rejected, while 'x' multiplies.
            Assert.Equal((1, "未知符号, 请重试"), Run("3", "*", "4"));
            Assert.Equal((1, "参数不是数字, 请重试"), Run("3", "+", "four"));
        }
    }
}
