// Stand-in for the script control (see the README): a Control, hidden as the script control is at
// run time, that keeps the designer's OcxState and evaluates the numeric expressions of the
// function devices in VBScript arithmetic: numbers, + - * / \ Mod ^, unary signs, parentheses and
// the numeric functions. An expression it can't evaluate, or one whose result is not a finite
// number, throws.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace AxMSScriptControl
{
    public class AxScriptControl : Control, ISupportInitialize
    {
        public AxScriptControl()
        {
            Visible = false;
        }

        public AxHost.State OcxState { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// Each call parses on its own, so the polling thread and the UI thread can both call it.
        /// </summary>
        public object Eval(string expression)
        {
            // The result is always a boxed double here, whereas the real control returns
            // VBScript's own variant type, such as an integer type for 1+2. Failures here throw
            // FormatException, OverflowException or DivideByZeroException rather than the real
            // control's COMException.
            var parser = new Parser(expression);
            double value = parser.Sum();
            if (parser.Next != null)
                throw new FormatException("Syntax error");
            return value;
        }

        /// <summary>
        /// VBScript precedence, tightest first: ^, unary minus, * and /, \, Mod, + and -.
        /// \ and Mod round their operands to whole numbers (half to even) first.
        /// </summary>
        private sealed class Parser
        {
            private readonly List<object> tokens = new List<object>();
            private int pos;

            public Parser(string text)
            {
                for (int i = 0; i < text.Length;)
                {
                    int start = i;
                    if (char.IsWhiteSpace(text[i]))
                        i++;
                    else if (IsDigit(text[i]) || text[i] == '.')
                    {
                        while (i < text.Length && (IsDigit(text[i]) || text[i] == '.'))
                            i++;
                        if (i < text.Length && char.ToUpperInvariant(text[i]) == 'E')
                        {
                            i++;
                            if (i < text.Length && (text[i] == '+' || text[i] == '-'))
                                i++;
                            while (i < text.Length && IsDigit(text[i]))
                                i++;
                        }
                        tokens.Add(double.Parse(text.Substring(start, i - start), NumberStyles.Float, CultureInfo.InvariantCulture));
                    }
                    else if (char.IsLetter(text[i]))
                    {
                        while (i < text.Length && char.IsLetterOrDigit(text[i]))
                            i++;
                        tokens.Add(text.Substring(start, i - start).ToLowerInvariant());
                    }
                    else
                        tokens.Add(text[i++].ToString());
                }
            }

            public object Next => pos < tokens.Count ? tokens[pos] : null;

            public double Sum()
            {
                double value = Modulo();
                while (true)
                    if (Take("+"))
                        value = Check(value + Modulo());
                    else if (Take("-"))
                        value = Check(value - Modulo());
                    else
                        return value;
            }

            private double Modulo()
            {
                double value = IntegerDivision();
                while (Take("mod"))
                    value = Whole(value) % Whole(IntegerDivision());
                return value;
            }

            private double IntegerDivision()
            {
                double value = Product();
                while (Take("\\"))
                    value = Whole(value) / Whole(Product());
                return value;
            }

            private double Product()
            {
                double value = Negation();
                while (true)
                    if (Take("*"))
                        value = Check(value * Negation());
                    else if (Take("/"))
                        value = Check(value / Negation());
                    else
                        return value;
            }

            private double Negation() => Take("-") ? -Negation() : Take("+") ? Negation() : Power();

            private double Power()
            {
                double value = Atom();
                while (Take("^"))
                    value = Check(Math.Pow(value, Exponent()));
                return value;
            }

            private double Exponent() => Take("-") ? -Exponent() : Take("+") ? Exponent() : Atom();

            private double Atom()
            {
                object token = Next;
                pos++;
                if (token is double number)
                    return number;
                if ("(".Equals(token))
                {
                    double value = Sum();
                    Expect(")");
                    return value;
                }
                // A bare name with no parentheses throws here, whereas VBScript reads an
                // undeclared variable as Empty, which is 0 in arithmetic.
                Expect("(");
                var args = new List<double> { Sum() };
                while (Take(","))
                    args.Add(Sum());
                Expect(")");
                return Check(Call(token as string, args));
            }

            private static double Call(string name, List<double> args)
            {
                double x = args[0];
                if (name == "round" && args.Count == 2)
                    return Math.Round(x, Whole(args[1]), MidpointRounding.ToEven);
                if (args.Count != 1)
                    throw new FormatException("Wrong number of arguments: " + name);
                switch (name)
                {
                    case "abs": return Math.Abs(x);
                    case "sqr": return Math.Sqrt(x);
                    case "exp": return Math.Exp(x);
                    case "log": return Math.Log(x);
                    case "sin": return Math.Sin(x);
                    case "cos": return Math.Cos(x);
                    case "tan": return Math.Tan(x);
                    case "atn": return Math.Atan(x);
                    case "int": return Math.Floor(x);
                    case "fix": return Math.Truncate(x);
                    case "round": return Math.Round(x, MidpointRounding.ToEven);
                    case "sgn": return Math.Sign(x);
                    default: throw new FormatException("Unknown function: " + name);
                }
            }

            private bool Take(string token)
            {
                if (!token.Equals(Next))
                    return false;
                pos++;
                return true;
            }

            private void Expect(string token)
            {
                if (!Take(token))
                    throw new FormatException("Syntax error");
            }

            private static bool IsDigit(char c) => c >= '0' && c <= '9';

            // Convert.ToInt32 rounds half to even and throws outside the Long range, as VBScript does.
            private static int Whole(double value) => Convert.ToInt32(value);

            private static double Check(double value) =>
                double.IsNaN(value) || double.IsInfinity(value) ? throw new OverflowException("Overflow") : value;
        }
    }
}
