// Stand-in for the mXparser package (MathParser.org-mXparser), which is not served here. It holds
// only what SmartCalculator calls: an Expression made from the text, and calculate().
using System;
using System.Globalization;

namespace org.mariuszgromada.math.mxparser
{
    public class Expression
    {
        private readonly string text;
        private int pos;

        public Expression(string expressionString)
        {
            text = expressionString ?? "";
        }

        // Returns the value of the text, or NaN where it is no valid expression.
        public double calculate()
        {
            pos = 0;
            try
            {
                double value = Sum();
                SkipSpaces();
                return pos == text.Length ? value : double.NaN;
            }
            catch (FormatException)
            {
                return double.NaN;
            }
        }

        // sum := product (('+' | '-') product)*
        private double Sum()
        {
            double value = Product();
            while (true)
            {
                if (Accept('+')) value += Product();
                else if (Accept('-')) value -= Product();
                else return value;
            }
        }

        // product := signed (('*' | '/') signed)*
        private double Product()
        {
            double value = Signed();
            while (true)
            {
                if (Accept('*')) value *= Signed();
                else if (Accept('/')) value /= Signed();
                else return value;
            }
        }

        // signed := ('-' | '+') signed | power, so -2^2 is -4
        private double Signed()
        {
            if (Accept('-')) return -Signed();
            if (Accept('+')) return Signed();
            return Power();
        }

        // power := postfix ('^' signed)?, right-associative: 2^3^2 is 2^9
        private double Power()
        {
            double value = Postfix();
            if (Accept('^')) return Math.Pow(value, Signed());
            return value;
        }

        // postfix := primary ('!' | '%')*
        private double Postfix()
        {
            double value = Primary();
            while (true)
            {
                if (Accept('!')) value = Factorial(value);
                else if (Accept('%')) value /= 100;
                else return value;
            }
        }

        // primary := number | '(' sum ')' | constant | function '(' sum ')'
        private double Primary()
        {
            SkipSpaces();
            if (Accept('('))
            {
                double value = Sum();
                Expect(')');
                return value;
            }
            if (pos < text.Length && (char.IsDigit(text[pos]) || text[pos] == '.')) return Number();
            int start = pos;
            while (pos < text.Length && char.IsLetterOrDigit(text[pos])) pos++;
            string name = text.Substring(start, pos - start);
            if (name == "pi") return Math.PI;
            if (name == "e") return Math.E;
            Func<double, double> function;
            // Only these six function names and the constants pi and e are known in this stub. Any
            // other name, such as asin or abs, makes calculate() return NaN, whereas mXparser
            // itself defines those functions.
            switch (name)
            {
                case "sin": function = Math.Sin; break;
                case "cos": function = Math.Cos; break;
                case "tan": function = Math.Tan; break;
                case "log10": function = Math.Log10; break;
                case "ln": function = Math.Log; break;
                case "sqrt": function = Math.Sqrt; break;
                default: throw new FormatException("unknown name: " + name);
            }
            Expect('(');
            double argument = Sum();
            Expect(')');
            return function(argument);
        }

        // Digits with an optional "." part, and the exponent that a double's own text may carry
        // (the window puts Ans in as 1E-05, say).
        private double Number()
        {
            int start = pos;
            while (pos < text.Length && (char.IsDigit(text[pos]) || text[pos] == '.')) pos++;
            if (pos + 1 < text.Length && (text[pos] == 'E' || text[pos] == 'e'))
            {
                int mark = pos++;
                if (text[pos] == '+' || text[pos] == '-') pos++;
                if (pos < text.Length && char.IsDigit(text[pos]))
                    while (pos < text.Length && char.IsDigit(text[pos])) pos++;
                else pos = mark;
            }
            return double.Parse(text.Substring(start, pos - start), NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        private static double Factorial(double n)
        {
            if (n < 0 || n != Math.Floor(n)) return double.NaN;
            double value = 1;
            for (int i = 2; i <= n && !double.IsInfinity(value); i++) value *= i;
            return value;
        }

        private bool Accept(char c)
        {
            SkipSpaces();
            if (pos < text.Length && text[pos] == c)
            {
                pos++;
                return true;
            }
            return false;
        }

        private void Expect(char c)
        {
            if (!Accept(c)) throw new FormatException("expected " + c);
        }

        private void SkipSpaces()
        {
            while (pos < text.Length && char.IsWhiteSpace(text[pos])) pos++;
        }
    }
}
