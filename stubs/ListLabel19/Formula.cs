// Stand-in for the vendor library combit List & Label 19: tokenizer and recursive-descent evaluator of
// the formula language subset the program uses (NullSafe, If, comparisons, AND/OR/NOT, + - * /,
// literals, dotted variable/field names ignoring case, designer functions).
using System;
using System.Collections.Generic;
using System.Globalization;

namespace combit.ListLabel19
{
    /// <summary>
    /// Turns formula text into a tree of closures. The constructor tokenizes the whole text once.
    /// Parse then walks the precedence levels from OR down through AND, NOT, one optional
    /// comparison, + and -, * / %, unary signs and primaries, advancing a shared token index and
    /// composing delegates instead of computing values. Identifiers are resolved while parsing,
    /// first among the variables and then, if includeFields is set, among the fields, and each
    /// resolved name is added once to Used. The delegates read the item's current Value at every
    /// evaluation. Null passes through comparisons, arithmetic and negation, while ToBool counts it
    /// as false.
    /// </summary>
    internal sealed class FormulaParser
    {
        private enum K { Num, Str, Id, Op, End }

        private struct Tok
        {
            public K Kind; public string Text; public object Val; public int Pos;
        }

        private static readonly string[] CmpOps = { "=", "==", "<>", "!=", "<", ">", "<=", ">=" };

        private readonly ListLabel ll;
        private readonly bool includeFields;
        private readonly List<Tok> toks;
        private int p;
        internal readonly List<string> Used = new List<string>();

        internal FormulaParser(ListLabel ll, string text, bool includeFields)
        {
            this.ll = ll;
            this.includeFields = includeFields;
            toks = Lex(text ?? "");
        }

        // Parses the whole text; the returned delegate evaluates it against the current values.
        internal Func<object> Parse()
        {
            var e = Or();
            if (Cur.Kind != K.End) throw Err("unerwartetes Symbol '" + Cur.Text + "'", Cur.Pos);
            return e;
        }

        private static FormatException Err(string msg, int pos) =>
            new FormatException("Fehler in der Formel an Position " + (pos + 1) + ": " + msg);

        private static List<Tok> Lex(string s)
        {
            var r = new List<Tok>();
            int i = 0;
            while (true)
            {
                while (i < s.Length && (char.IsWhiteSpace(s[i]) || s[i] == '\u00A4')) i++;
                if (i >= s.Length) { r.Add(new Tok { Kind = K.End, Text = "", Pos = i }); return r; }
                char c = s[i];
                int st = i;
                if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
                {
                    while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    string n = s.Substring(st, i - st);
                    if (!double.TryParse(n, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out double d))
                        throw Err("ungültige Zahl '" + n + "'", st);
                    r.Add(new Tok { Kind = K.Num, Text = n, Val = d, Pos = st });
                }
                else if (c == '"' || c == '\'')
                {
                    int e = s.IndexOf(c, i + 1);
                    if (e < 0) throw Err("Zeichenkette nicht abgeschlossen", st);
                    r.Add(new Tok { Kind = K.Str, Text = s.Substring(st, e + 1 - st), Val = s.Substring(i + 1, e - i - 1), Pos = st });
                    i = e + 1;
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '.')) i++;
                    r.Add(new Tok { Kind = K.Id, Text = s.Substring(st, i - st), Pos = st });
                }
                else
                {
                    string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
                    if (Array.IndexOf(new[] { "<>", "<=", ">=", "==", "!=", "&&", "||" }, two) >= 0) i += 2;
                    else if ("()+-*/%=<>,!".IndexOf(c) >= 0) { two = c.ToString(); i++; }
                    else throw Err("unerwartetes Zeichen '" + c + "'", st);
                    r.Add(new Tok { Kind = K.Op, Text = two, Pos = st });
                }
            }
        }

        private Tok Cur => toks[p];
        private bool IsOp(string o) => Cur.Kind == K.Op && Cur.Text == o;
        private bool IsWord(string w) => Cur.Kind == K.Id && string.Equals(Cur.Text, w, StringComparison.OrdinalIgnoreCase);

        private void Expect(string o)
        {
            if (!IsOp(o)) throw Err("'" + o + "' erwartet" + (Cur.Kind == K.End ? " (Formelende)" : ", gefunden '" + Cur.Text + "'"), Cur.Pos);
            p++;
        }

        private Func<object> Or()
        {
            var a = And();
            while (IsWord("OR") || IsOp("||"))
            {
                p++;
                var l = a; var r = And();
                a = () => ToBool(l()) || ToBool(r());
            }
            return a;
        }

        private Func<object> And()
        {
            var a = Not();
            while (IsWord("AND") || IsOp("&&"))
            {
                p++;
                var l = a; var r = Not();
                a = () => ToBool(l()) && ToBool(r());
            }
            return a;
        }

        private Func<object> Not()
        {
            if (IsWord("NOT") || IsOp("!"))
            {
                p++;
                var a = Not();
                return () => { var v = a(); return v == null ? null : (object)!ToBool(v); };
            }
            return Cmp();
        }

        private Func<object> Cmp()
        {
            var a = Sum();
            if (Cur.Kind == K.Op && Array.IndexOf(CmpOps, Cur.Text) >= 0)
            {
                string o = Cur.Text;
                p++;
                var l = a; var r = Sum();
                a = () =>
                {
                    object x = l(), y = r();
                    if (x == null || y == null) return null;
                    int c = Compare(x, y);
                    switch (o)
                    {
                        case "<": return c < 0;
                        case ">": return c > 0;
                        case "<=": return c <= 0;
                        case ">=": return c >= 0;
                        case "<>": case "!=": return c != 0;
                        default: return c == 0;
                    }
                };
            }
            return a;
        }

        private Func<object> Sum()
        {
            var a = Product();
            while (IsOp("+") || IsOp("-"))
            {
                string o = Cur.Text;
                p++;
                var l = a; var r = Product();
                a = () => Arith(o, l(), r());
            }
            return a;
        }

        private Func<object> Product()
        {
            var a = Unary();
            while (IsOp("*") || IsOp("/") || IsOp("%"))
            {
                string o = Cur.Text;
                p++;
                var l = a; var r = Unary();
                a = () => Arith(o, l(), r());
            }
            return a;
        }

        private Func<object> Unary()
        {
            if (IsOp("-") || IsOp("+"))
            {
                bool neg = Cur.Text == "-";
                p++;
                var a = Unary();
                return () => { var v = a(); return v == null ? null : (object)(neg ? -ToNum(v) : ToNum(v)); };
            }
            return Primary();
        }

        private Func<object> Primary()
        {
            var t = Cur;
            if (t.Kind == K.Num || t.Kind == K.Str) { p++; var v = t.Val; return () => v; }
            if (IsOp("(")) { p++; var e = Or(); Expect(")"); return e; }
            if (t.Kind == K.Id)
            {
                p++;
                if (IsOp("(")) return Call(t);
                if (string.Equals(t.Text, "true", StringComparison.OrdinalIgnoreCase)) return () => true;
                if (string.Equals(t.Text, "false", StringComparison.OrdinalIgnoreCase)) return () => false;
                var item = Lookup(t);
                return () => Norm(item.Value);
            }
            throw Err(t.Kind == K.End ? "unerwartetes Formelende" : "unerwartetes Symbol '" + t.Text + "'", t.Pos);
        }

        private Variable Lookup(Tok t)
        {
            Variable v = ll.Variables.Find(t.Text);
            if (v == null && includeFields) v = ll.Fields.Find(t.Text);
            if (v == null) throw new KeyNotFoundException("Fehler in der Formel an Position " + (t.Pos + 1) + ": unbekannter Bezeichner '" + t.Text + "'");
            if (!Used.Contains(v.Name)) Used.Add(v.Name);
            return v;
        }

        private Func<object> Call(Tok name)
        {
            p++; // "("
            var args = new List<Func<object>>();
            LlFieldType firstType = LlFieldType.Text;
            if (!IsOp(")"))
            {
                while (true)
                {
                    int st = p;
                    args.Add(Or());
                    if (args.Count == 1 && p == st + 1 && toks[st].Kind == K.Id)
                    {
                        var v = ll.Variables.Find(toks[st].Text) ?? (includeFields ? ll.Fields.Find(toks[st].Text) : null);
                        if (v != null) firstType = v.Type;
                    }
                    if (!IsOp(",")) break;
                    p++;
                }
            }
            Expect(")");
            string fn = name.Text.ToUpperInvariant();
            if (fn == "NULLSAFE")
            {
                CheckCount(name, args.Count, 1, 1);
                var a = args[0];
                return () => a() ?? Empty(firstType);
            }
            if (fn == "IF")
            {
                CheckCount(name, args.Count, 2, 3);
                Func<object> c = args[0], t = args[1], f = args.Count > 2 ? args[2] : null;
                return () =>
                {
                    if (ToBool(c())) return t();
                    if (f != null) return f();
                    var tv = t();
                    return tv is bool ? false : tv is double ? 0.0 : (object)"";
                };
            }
            var df = ll.DesignerFunctions.Find(name.Text);
            if (df == null) throw Err("unbekannte Funktion '" + name.Text + "'", name.Pos);
            CheckCount(name, args.Count, df.MinimalParameters, Math.Max(df.MinimalParameters, df.MaximumParameters));
            return () =>
            {
                var vals = new object[args.Count];
                for (int i = 0; i < vals.Length; i++) vals[i] = args[i]();
                return df.Invoke(vals);
            };
        }

        private static void CheckCount(Tok name, int n, int min, int max)
        {
            if (n < min || n > max)
                throw Err("'" + name.Text + "' erwartet " + (min == max ? min.ToString() : min + " bis " + max) + " Parameter, nicht " + n, name.Pos);
        }

        private static object Empty(LlFieldType t)
        {
            switch (t)
            {
                case LlFieldType.Boolean: return false;
                case LlFieldType.Numeric: case LlFieldType.Numeric_Integer: return 0.0;
                case LlFieldType.Date: case LlFieldType.Date_Localized: return DateTime.MinValue;
                default: return "";
            }
        }

        // Values inside the evaluator are null, string, double, bool or DateTime.
        internal static object Norm(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string || v is bool || v is DateTime) return v;
            if (v is char) return v.ToString();
            switch (Convert.GetTypeCode(v))
            {
                case TypeCode.SByte: case TypeCode.Byte: case TypeCode.Int16: case TypeCode.UInt16:
                case TypeCode.Int32: case TypeCode.UInt32: case TypeCode.Int64: case TypeCode.UInt64:
                case TypeCode.Single: case TypeCode.Double: case TypeCode.Decimal:
                    return Convert.ToDouble(v, CultureInfo.InvariantCulture);
            }
            return v.ToString();
        }

        internal static string Str(object v) => Convert.ToString(v, CultureInfo.CurrentCulture);

        internal static bool ToBool(object v)
        {
            if (v == null) return false;
            if (v is bool) return (bool)v;
            if (v is double) return (double)v != 0;
            if (v is string)
            {
                string s = ((string)v).Trim();
                if (s == "" || s == "0" || s.Equals("false", StringComparison.OrdinalIgnoreCase) || s.Equals("F", StringComparison.OrdinalIgnoreCase)) return false;
                if (s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) || s.Equals("T", StringComparison.OrdinalIgnoreCase)) return true;
                if (TryNum(s, out double d)) return d != 0;
            }
            throw new InvalidCastException("Wert '" + Str(v) + "' ist kein Wahrheitswert");
        }

        private static bool TryNum(object v, out double d)
        {
            d = 0;
            if (v is double) { d = (double)v; return true; }
            if (v is bool) { d = (bool)v ? 1 : 0; return true; }
            var s = v as string;
            if (s == null) return false;
            s = s.Trim();
            if (s == "") return true;
            return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d)
                || double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out d);
        }

        private static double ToNum(object v)
        {
            if (TryNum(v, out double d)) return d;
            throw new InvalidCastException("Wert '" + Str(v) + "' ist keine Zahl");
        }

        private static DateTime ToDate(object v)
        {
            if (v is DateTime) return (DateTime)v;
            if (v is string && DateTime.TryParse((string)v, CultureInfo.CurrentCulture, DateTimeStyles.None, out DateTime dt)) return dt;
            throw new InvalidCastException("Wert '" + Str(v) + "' ist kein Datum");
        }

        private static int Compare(object x, object y)
        {
            if (x is string && y is string) return string.CompareOrdinal((string)x, (string)y);
            if (x is bool || y is bool) return ToBool(x).CompareTo(ToBool(y));
            if (x is DateTime || y is DateTime) return ToDate(x).CompareTo(ToDate(y));
            if (TryNum(x, out double a) && TryNum(y, out double b)) return a.CompareTo(b);
            return string.CompareOrdinal(Str(x), Str(y));
        }

        private static object Arith(string o, object x, object y)
        {
            if (x == null || y == null) return null;
            if (o == "+")
            {
                if (x is string && y is string) return (string)x + (string)y;
                if (x is DateTime) return ((DateTime)x).AddDays(ToNum(y));
                if (x is string || y is string)
                    return TryNum(x, out double n1) && TryNum(y, out double n2) ? (object)(n1 + n2) : Str(x) + Str(y);
            }
            if (o == "-" && x is DateTime)
                return y is DateTime ? (object)((DateTime)x - (DateTime)y).TotalDays : ((DateTime)x).AddDays(-ToNum(y));
            double a = ToNum(x), b = ToNum(y);
            switch (o)
            {
                case "+": return a + b;
                case "-": return a - b;
                case "*": return a * b;
                default:
                    if (b == 0) throw new DivideByZeroException("Division durch 0 in der Formel");
                    return o == "/" ? a / b : a % b;
            }
        }
    }
}
