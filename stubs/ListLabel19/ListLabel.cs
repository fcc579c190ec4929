// Stand-in for the vendor library combit List & Label 19 (combit.ListLabel19.dll): the object model the
// program uses (variables, fields, formula evaluation, designer functions, core calls, enums).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using combit.ListLabel19.DataProviders;
using combit.ListLabel19.Designer;
using combit.ListLabel19.ProjectProperties;

namespace combit.ListLabel19
{
    /// <summary>
    /// Models List &amp; Label's variables, fields and designer functions and evaluates formulas
    /// with FormulaParser. EvaluateExpression parses the formula into a delegate and runs it at
    /// once, while ExpressionEvaluator only parses and returns the names the parser recorded, and
    /// throws ObjectDisposedException after Dispose. ItemCollection.Add accepts only names that
    /// start with a letter or '_' and otherwise hold letters, digits, '_' or '.'. For a name
    /// already present, ignoring case, it replaces the value and keeps the entry's position. It
    /// stores null as DBNull and derives the field type from the value's runtime type.
    /// DesignerFunctionCollection.Add replaces a same-named function. Invoke raises
    /// EvaluateFunction and turns a missing result into false or "" when the result type is Boolean
    /// or String. LlCore throws KeyNotFoundException for unknown names. LlDlgEditLine sorts the
    /// dialog's names unless SortVariables is set to 0, and it writes the formula back only on OK.
    /// </summary>
    public enum LlFieldType
    {
        Boolean = 0x02000000,
        Date = 0x04000000,
        Date_Localized = 0x04000001,
        Numeric = 0x08000000,
        Numeric_Integer = 0x08000001,
        Text = 0x10000000,
        Html = 0x10000001
    }

    public enum LlOption { HelpAvailable = 8, SortVariables = 9 }

    public enum LlParamType { String = 3, Boolean = 4 }

    public class ListLabel
    {
        public ListLabel()
        {
            Variables = new ItemCollection<Variable>();
            Fields = new ItemCollection<Field>();
            DesignerFunctions = new DesignerFunctionCollection();
            Core = new LlCore(this);
        }

        public ItemCollection<Variable> Variables { get; }
        public ItemCollection<Field> Fields { get; }
        public DesignerFunctionCollection DesignerFunctions { get; }
        public LlCore Core { get; }
        public string LicensingInfo { get; set; }

        public event EventHandler<VariableHelpTextEventArgs> VariableHelpText;

        public object EvaluateExpression(string expression, bool includeFields)
        {
            return new FormulaParser(this, expression, includeFields).Parse()();
        }

        internal string GetHelpText(string name)
        {
            var e = new VariableHelpTextEventArgs(name);
            VariableHelpText?.Invoke(this, e);
            return e.HelpText;
        }
    }

    public class Variable
    {
        public string Name { get; internal set; }
        public object Value { get; internal set; }
        internal LlFieldType Type;

        // Contents as the core hands them out: dates as Julian day numbers, null as "".
        internal string Contents
        {
            get
            {
                if (Value is DateTime) return (((DateTime)Value).ToOADate() + 2415018.5).ToString(CultureInfo.CurrentCulture);
                return Value == null || Value is DBNull ? "" : Convert.ToString(Value, CultureInfo.CurrentCulture);
            }
        }
    }

    public class Field : Variable { }

    public class VariableHelpTextEventArgs : EventArgs
    {
        internal VariableHelpTextEventArgs(string name) { Name = name; }
        public string Name { get; }
        public string HelpText { get; set; }
    }

    public class EvaluateFunctionEventArgs : EventArgs
    {
        private readonly object[] parameters;
        internal EvaluateFunctionEventArgs(object[] parameters, LlParamType resultType)
        {
            this.parameters = parameters;
            ResultType = resultType;
        }
        public object Parameter1 => parameters.Length > 0 ? parameters[0] : null;
        public object ResultValue { get; set; }
        public LlParamType ResultType { get; set; }
    }

    public class DesignerFunction
    {
        public string FunctionName { get; set; }
        public string GroupName { get; set; }
        public string Description { get; set; }
        public int MinimalParameters { get; set; }
        public int MaximumParameters { get; set; }
        public LlParamType ResultType { get; set; }

        public event EventHandler<EvaluateFunctionEventArgs> EvaluateFunction;

        internal object Invoke(object[] args)
        {
            var e = new EvaluateFunctionEventArgs(args, ResultType);
            EvaluateFunction?.Invoke(this, e);
            var v = FormulaParser.Norm(e.ResultValue);
            if (e.ResultType == LlParamType.Boolean) return v == null ? false : FormulaParser.ToBool(v);
            if (e.ResultType == LlParamType.String) return v == null ? "" : FormulaParser.Str(v);
            return v;
        }
    }

    public sealed class ExpressionEvaluator : IDisposable
    {
        private ListLabel ll;
        public ExpressionEvaluator(ListLabel listLabel) { ll = listLabel ?? throw new ArgumentNullException(nameof(listLabel)); }

        // Parses the formula (unknown names and syntax errors throw) and lists the variables/fields it uses.
        public string[] GetUsedIdentifiers(string expression, bool includeFields)
        {
            if (ll == null) throw new ObjectDisposedException(nameof(ExpressionEvaluator));
            var p = new FormulaParser(ll, expression, includeFields);
            p.Parse();
            return p.Used.ToArray();
        }

        public void Dispose() { ll = null; }
    }
}

namespace combit.ListLabel19.DataProviders
{
    // Name -> value store behind ListLabel.Variables and ListLabel.Fields; names ignore case.
    public class ItemCollection<T> : IEnumerable<T> where T : Variable, new()
    {
        private readonly List<T> items = new List<T>();
        private readonly Dictionary<string, T> byName = new Dictionary<string, T>(StringComparer.OrdinalIgnoreCase);

        public int Count => items.Count;

        public void Add(string name, object value)
        {
            if (string.IsNullOrEmpty(name) || !(char.IsLetter(name[0]) || name[0] == '_'))
                throw new ArgumentException("Ungültiger Name: '" + name + "'", nameof(name));
            foreach (char c in name)
                if (!(char.IsLetterOrDigit(c) || c == '_' || c == '.'))
                    throw new ArgumentException("Ungültiges Zeichen '" + c + "' im Namen: '" + name + "'", nameof(name));
            if (!byName.TryGetValue(name, out T item))
            {
                item = new T { Name = name };
                items.Add(item);
                byName.Add(name, item);
            }
            item.Value = value ?? DBNull.Value;
            item.Type = TypeOf(value);
        }

        public void Clear() { items.Clear(); byName.Clear(); }

        public bool Contains(string name) => name != null && byName.ContainsKey(name);

        internal T Find(string name) => name != null && byName.TryGetValue(name, out T item) ? item : null;

        private static LlFieldType TypeOf(object v)
        {
            if (v is bool) return LlFieldType.Boolean;
            if (v is DateTime) return LlFieldType.Date;
            switch (Convert.GetTypeCode(v))
            {
                case TypeCode.SByte: case TypeCode.Byte: case TypeCode.Int16: case TypeCode.UInt16:
                case TypeCode.Int32: case TypeCode.UInt32: case TypeCode.Int64: case TypeCode.UInt64:
                    return LlFieldType.Numeric_Integer;
                case TypeCode.Single: case TypeCode.Double: case TypeCode.Decimal:
                    return LlFieldType.Numeric;
                default:
                    return LlFieldType.Text;
            }
        }

        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }
}

namespace combit.ListLabel19.Designer
{
    // ListLabel.DesignerFunctions: functions callable by name in formulas; a name ignores case.
    public class DesignerFunctionCollection : IEnumerable<DesignerFunction>
    {
        private readonly List<DesignerFunction> items = new List<DesignerFunction>();

        public void Add(DesignerFunction function)
        {
            if (function == null || string.IsNullOrEmpty(function.FunctionName))
                throw new ArgumentException("Die Funktion braucht einen Namen.", nameof(function));
            var old = Find(function.FunctionName);
            if (old != null) items.Remove(old);
            items.Add(function);
        }

        internal DesignerFunction Find(string name) =>
            items.Find(f => string.Equals(f.FunctionName, name, StringComparison.OrdinalIgnoreCase));

        public IEnumerator<DesignerFunction> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }
}

namespace combit.ListLabel19.ProjectProperties
{
    // ListLabel.Core: options and the low-level lookups and dialogs.
    public class LlCore
    {
        private readonly ListLabel ll;
        private readonly Dictionary<LlOption, long> options = new Dictionary<LlOption, long>();
        internal LlCore(ListLabel owner) { ll = owner; }

        public void LlSetOption(LlOption option, long value) { options[option] = value; }

        internal long GetOption(LlOption option, long defaultValue) =>
            options.TryGetValue(option, out long v) ? v : defaultValue;

        public string LlGetVariableContents(string name) => Variable(name).Contents;

        public string LlGetFieldContents(string name)
        {
            var f = ll.Fields.Find(name);
            if (f == null) throw new KeyNotFoundException("Feld unbekannt: '" + name + "'");
            return f.Contents;
        }

        public LlFieldType LlGetVariableType(string name) => Variable(name).Type;

        // Formula edit dialog; on OK the edited text is handed back through formula.
        public void LlDlgEditLine(IntPtr parentHandle, ref string formula, LlFieldType fieldType, string title, bool includeFields)
        {
            using (var dlg = new Preview.FormulaDialog(ll, formula, fieldType, title, includeFields,
                                                       GetOption(LlOption.SortVariables, 1) != 0))
            {
                var owner = parentHandle == IntPtr.Zero ? null : System.Windows.Forms.Control.FromHandle(parentHandle);
                if (dlg.ShowDialog(owner) == System.Windows.Forms.DialogResult.OK) formula = dlg.Formula;
            }
        }

        private Variable Variable(string name)
        {
            var v = ll.Variables.Find(name);
            if (v == null) throw new KeyNotFoundException("Variable unbekannt: '" + name + "'");
            return v;
        }
    }
}
