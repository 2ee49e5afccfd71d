// Stand-in for the muParser .NET formula parser (muParserNET2.Parser): evaluates the formulas the program sets
// with SetExpr, with variables (ParserVariable, read at Eval), the usual built-in operators, functions and
// constants, and the operators and one-argument functions the program defines. Operator priorities follow
// muParser 1.x: logic 1, comparison 2, + - 3, * / and unary minus 4, ^ 5; defined operators take the priority
// given.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace muParserNET2
{
    /// <summary>
    /// Evaluates the formula text set by SetExpr afresh at each Eval, by recursive descent over a
    /// cursor into that text. Binary applies operators by priority from one name table, in which
    /// built-in and defined operators share a single table and the longest name matching at the
    /// cursor wins. Unary and Primary read signs, brackets, numbers, constants, function calls and
    /// variables, whose Value is read when it is reached. Errors surface as ParserException
    /// carrying only a message.
    /// </summary>
    public class ParserException : Exception
    {
        public ParserException(string message) : base(message) { }
    }

    /// <summary>A variable the parser reads by reference: change Value and the next Eval sees it.</summary>
    public class ParserVariable
    {
        public ParserVariable() { }
        public ParserVariable(double value) { Value = value; }
        public double Value { get; set; }
    }

    public class Parser
    {
        public enum EBaseType { tpDOUBLE, pbtFloat }

        public delegate double Fun1Delegate(double v1);
        public delegate double Fun2Delegate(double v1, double v2);

        private class Oprt { public Fun2Delegate F; public int Prec; public bool Right; }

        private readonly Dictionary<string, ParserVariable> vars = new Dictionary<string, ParserVariable>();
        private readonly Dictionary<string, Oprt> oprts = new Dictionary<string, Oprt>();
        private readonly Dictionary<string, Func<double[], double>> funs = new Dictionary<string, Func<double[], double>>();
        private readonly Dictionary<string, double> consts = new Dictionary<string, double> { { "_pi", Math.PI }, { "_e", Math.E } };
        private char decSep = '.', argSep = ',', thousandsSep = '\0';
        private string expr = "";
        private int pos;

        public Parser(EBaseType type)
        {
            Func<double, double> b = v => v != 0 ? 1 : 0;
            Builtin("&&", (x, y) => b(x) * b(y) != 0 ? 1 : 0, 1); Builtin("||", (x, y) => b(x) + b(y) != 0 ? 1 : 0, 1);
            Builtin("==", (x, y) => x == y ? 1 : 0, 2); Builtin("!=", (x, y) => x != y ? 1 : 0, 2);
            Builtin("<", (x, y) => x < y ? 1 : 0, 2); Builtin(">", (x, y) => x > y ? 1 : 0, 2);
            Builtin("<=", (x, y) => x <= y ? 1 : 0, 2); Builtin(">=", (x, y) => x >= y ? 1 : 0, 2);
            Builtin("+", (x, y) => x + y, 3); Builtin("-", (x, y) => x - y, 3);
            Builtin("*", (x, y) => x * y, 4); Builtin("/", (x, y) => x / y, 4);
            oprts["^"] = new Oprt { F = Math.Pow, Prec = 5, Right = true };
            Func<double, double>[] f1 = { Math.Sin, Math.Cos, Math.Tan, Math.Asin, Math.Acos, Math.Atan, Math.Sinh, Math.Cosh, Math.Tanh,
                v => Math.Log(v, 2), Math.Log10, Math.Log10, Math.Log, Math.Exp, Math.Sqrt, v => Math.Sign(v), v => Math.Round(v, MidpointRounding.ToEven), Math.Abs };
            string[] n1 = { "sin", "cos", "tan", "asin", "acos", "atan", "sinh", "cosh", "tanh", "log2", "log10", "log", "ln", "exp", "sqrt", "sign", "rint", "abs" };
            for (int i = 0; i < n1.Length; i++) { var f = f1[i]; funs[n1[i]] = a => f(One(a)); }
            funs["min"] = a => a.Min(); funs["max"] = a => a.Max(); funs["sum"] = a => a.Sum(); funs["avg"] = a => a.Average();
        }

        private void Builtin(string name, Func<double, double, double> f, int prec) { oprts[name] = new Oprt { F = (x, y) => f(x, y), Prec = prec }; }

        private static double One(double[] a)
        {
            if (a.Length != 1) throw new ParserException("Function takes one argument.");
            return a[0];
        }

        public void SetThousandsSep(char sep) { thousandsSep = sep; }
        public void SetDecSep(char sep) { decSep = sep; }
        public void SetArgSep(char sep) { argSep = sep; }

        public void DefineOprt(string name, Fun2Delegate f, int prec) { oprts[name] = new Oprt { F = f, Prec = prec }; }
        /// <summary>
        /// The optimization flag is ignored in this stub. In muParser it only decides whether a
        /// call with constant arguments may be folded to its result, so ignoring it leaves results
        /// unchanged.
        /// </summary>
        public void DefineFun(string name, Fun1Delegate f, bool allowOptimization) { funs[name] = a => f(One(a)); }
        public void DefineVar(string name, ParserVariable v) { vars[name] = v; }
        public void RemoveVar(string name) { vars.Remove(name); }

        public ParserVariable GetVar(string name)
        {
            ParserVariable v;
            if (!vars.TryGetValue(name, out v)) throw new ParserException("Unexpected token \"" + name + "\": unknown variable.");
            return v;
        }

        public Dictionary<string, ParserVariable> GetVar() { return vars; }
        public void ClearVar() { vars.Clear(); }

        public void SetExpr(string expression) { expr = expression ?? ""; }

        public double Eval()
        {
            pos = 0;
            if (expr.Trim().Length == 0) throw new ParserException("Unexpected end of formula.");
            double v = Binary(1);
            SkipBlanks();
            if (pos < expr.Length) throw new ParserException("Unexpected token \"" + expr.Substring(pos) + "\" at position " + pos + ".");
            return v;
        }

        private void SkipBlanks() { while (pos < expr.Length && char.IsWhiteSpace(expr[pos])) pos++; }

        /// <summary>The longest operator name that stands at the current position.</summary>
        private string PeekOprt()
        {
            SkipBlanks();
            string best = null;
            foreach (var name in oprts.Keys)
                if (string.CompareOrdinal(expr, pos, name, 0, name.Length) == 0 && (best == null || name.Length > best.Length)) best = name;
            return best;
        }

        private double Binary(int minPrec)
        {
            double left = Unary();
            while (true)
            {
                string name = PeekOprt();
                if (name == null || oprts[name].Prec < minPrec) return left;
                var op = oprts[name];
                pos += name.Length;
                double right = Binary(op.Right ? op.Prec : op.Prec + 1);
                left = op.F(left, right);
            }
        }

        private double Unary()
        {
            SkipBlanks();
            if (pos < expr.Length && (expr[pos] == '-' || expr[pos] == '+'))
            {
                bool neg = expr[pos] == '-';
                pos++;
                double v = Binary(4);
                return neg ? -v : v;
            }
            return Primary();
        }

        private double Primary()
        {
            SkipBlanks();
            if (pos >= expr.Length) throw new ParserException("Unexpected end of formula.");
            char c = expr[pos];
            if (c == '(')
            {
                pos++;
                double v = Binary(1);
                Expect(')');
                return v;
            }
            if (char.IsDigit(c) || c == decSep) return Number();
            if (char.IsLetter(c) || c == '_')
            {
                int start = pos;
                while (pos < expr.Length && (char.IsLetterOrDigit(expr[pos]) || expr[pos] == '_')) pos++;
                string name = expr.Substring(start, pos - start);
                SkipBlanks();
                Func<double[], double> f;
                if (pos < expr.Length && expr[pos] == '(' && funs.TryGetValue(name, out f))
                {
                    pos++;
                    var args = new List<double>();
                    SkipBlanks();
                    if (pos < expr.Length && expr[pos] == ')') pos++;
                    else
                    {
                        args.Add(Binary(1));
                        SkipBlanks();
                        while (pos < expr.Length && expr[pos] == argSep) { pos++; args.Add(Binary(1)); SkipBlanks(); }
                        Expect(')');
                    }
                    return f(args.ToArray());
                }
                double k;
                if (consts.TryGetValue(name, out k)) return k;
                return GetVar(name).Value;
            }
            throw new ParserException("Unexpected token \"" + c + "\" at position " + pos + ".");
        }

        private double Number()
        {
            int start = pos;
            while (pos < expr.Length && (char.IsDigit(expr[pos]) || expr[pos] == decSep || IsGroupSep(pos))) pos++;
            if (pos < expr.Length && (expr[pos] == 'e' || expr[pos] == 'E'))
            {
                int save = pos++;
                if (pos < expr.Length && (expr[pos] == '+' || expr[pos] == '-')) pos++;
                if (pos < expr.Length && char.IsDigit(expr[pos])) while (pos < expr.Length && char.IsDigit(expr[pos])) pos++;
                else pos = save;
            }
            string s = expr.Substring(start, pos - start);
            if (thousandsSep != '\0') s = s.Replace(thousandsSep.ToString(), "");
            double v;
            if (!double.TryParse(s.Replace(decSep, '.'), NumberStyles.Float, CultureInfo.InvariantCulture, out v))
                throw new ParserException("Unexpected token \"" + s + "\" at position " + start + ".");
            return v;
        }

        // A thousands separator counts only between digits and before exactly three digits ("1,000"), so the
        // same character can still separate arguments ("max(1,2)").
        private bool IsGroupSep(int i)
        {
            if (thousandsSep == '\0' || expr[i] != thousandsSep || i == 0 || !char.IsDigit(expr[i - 1])) return false;
            int n = 0;
            while (i + 1 + n < expr.Length && char.IsDigit(expr[i + 1 + n])) n++;
            return n == 3;
        }

        private void Expect(char c)
        {
            SkipBlanks();
            if (pos >= expr.Length || expr[pos] != c) throw new ParserException("Missing \"" + c + "\" at position " + pos + ".");
            pos++;
        }
    }
}
