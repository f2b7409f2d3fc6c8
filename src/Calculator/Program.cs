/*
 * Evaluates one arithmetic expression given as three command-line arguments: a number, an operator
 * token and a second number. It prints the result with two decimals and returns 0, or prints a
 * message and returns 1.
 */
using System;

namespace Calculator
{
    class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.WriteLine("请在命令行下运行");
                Console.ReadKey();
                return 1;
            }
            else if (args.Length < 3)
            {
                Console.WriteLine("参数不足, 请重试");
                return 1;
            }
            else if (args.Length > 3)
            {
                Console.WriteLine("参数过多, 请重试");
                return 1;
            }
            else
            {
                double num1, num2;
                // Both operands are parsed before the operator is looked at, so a bad number is
                // reported even when the operator is also unknown.
                if (!double.TryParse(args[0], out num1) || !double.TryParse(args[2], out num2))
                {
                    Console.WriteLine("参数不是数字, 请重试");
                    return 1;
                }
                string sign = args[1];
                // Each operation accepts several tokens; multiplication uses "x", not "*".
                // Division by zero is not rejected: "5 / 0" prints the double infinity text and
                // still returns 0.
                if (sign == "+" || sign == "加" || sign == "add" || sign == "p")
                    Console.WriteLine((num1 + num2).ToString("F2"));
                else if (sign == "x" || sign == "乘" || sign == "m")
                    Console.WriteLine((num1 * num2).ToString("F2"));
                else if (sign == "/" || sign == "除" || sign == "d")
                    Console.WriteLine((num1 / num2).ToString("F2"));
                else if (sign == "-" || sign == "减" || sign == "s")
                    Console.WriteLine((num1 - num2).ToString("F2"));
                else
                {
                    Console.WriteLine("未知符号, 请重试");
                    return 1;
                }
                return 0;
            }
        }
    }
}
