// Stand-in for the vendor library combit List & Label 19: the plain formula edit dialog behind
// ListLabel.Core.LlDlgEditLine (names to insert with their help text, formula box, check, OK/Cancel).
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace combit.ListLabel19.Preview
{
    /// <summary>
    /// Edits a formula with a name list beside it, built from the variables, the fields when
    /// includeFields is set, and the designer functions with "()" appended, sorted ignoring case
    /// when asked. A double-click inserts the selected name at the caret. Selecting a name shows a
    /// function's group and description, or the text that ListLabel.GetHelpText gets from the
    /// VariableHelpText event. "Prüfen" evaluates the formula through ListLabel.EvaluateExpression
    /// and shows the result or the error, and any edit clears that result.
    /// </summary>
    public sealed class FormulaDialog : Form
    {
        private readonly ListLabel ll;
        private readonly bool includeFields;
        private readonly TextBox box = new TextBox { Multiline = true, AcceptsReturn = true, AcceptsTab = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 10f) };
        private readonly ListBox names = new ListBox { Dock = DockStyle.Left, Width = 260, IntegralHeight = false };
        private readonly Label help = new Label { Dock = DockStyle.Bottom, Height = 70, BorderStyle = BorderStyle.FixedSingle };
        private readonly Label result = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };

        internal FormulaDialog(ListLabel ll, string formula, LlFieldType fieldType, string title, bool includeFields, bool sorted)
        {
            this.ll = ll;
            this.includeFields = includeFields;
            Text = string.IsNullOrEmpty(title) ? "Formel" : title;
            Size = new Size(900, 560);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            ShowInTaskbar = false;

            var items = ll.Variables.Select(v => v.Name);
            if (includeFields) items = items.Concat(ll.Fields.Select(f => f.Name));
            items = items.Concat(ll.DesignerFunctions.Select(f => f.FunctionName + "()"));
            names.Items.AddRange((sorted ? items.OrderBy(n => n, StringComparer.OrdinalIgnoreCase) : items).Cast<object>().ToArray());
            names.SelectedIndexChanged += (s, e) => ShowHelp();
            names.DoubleClick += (s, e) => { if (names.SelectedItem != null) box.SelectedText = names.SelectedItem.ToString(); box.Focus(); };

            box.Text = formula ?? "";
            box.TextChanged += (s, e) => result.Text = "";

            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Right, Width = 90 };
            var cancel = new Button { Text = "Abbrechen", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right, Width = 90 };
            var check = new Button { Text = "Prüfen", Dock = DockStyle.Right, Width = 90 };
            check.Click += (s, e) => Check();
            var bottom = new Panel { Dock = DockStyle.Bottom, Height = 34, Padding = new Padding(4) };
            bottom.Controls.Add(result);
            bottom.Controls.Add(check);
            bottom.Controls.Add(ok);
            bottom.Controls.Add(cancel);
            var type = new Label { Dock = DockStyle.Top, Height = 22, Text = "Ergebnistyp: " + fieldType, TextAlign = ContentAlignment.MiddleLeft };

            Controls.Add(box);
            Controls.Add(new Splitter { Dock = DockStyle.Left });
            Controls.Add(names);
            Controls.Add(type);
            Controls.Add(help);
            Controls.Add(bottom);
            CancelButton = cancel;
        }

        internal string Formula => box.Text;

        private void ShowHelp()
        {
            string name = names.SelectedItem as string;
            if (name == null) return;
            if (name.EndsWith("()"))
            {
                var f = ll.DesignerFunctions.FirstOrDefault(d => d.FunctionName + "()" == name);
                help.Text = f == null ? "" : f.GroupName + ": " + f.Description;
                return;
            }
            try { help.Text = ll.GetHelpText(name) ?? ""; }
            catch (Exception ex) { help.Text = ex.Message; }
        }

        private void Check()
        {
            try
            {
                var v = ll.EvaluateExpression(box.Text, includeFields);
                result.ForeColor = Color.DarkGreen;
                result.Text = "Ergebnis: " + (v == null ? "(NULL)" : Convert.ToString(v));
            }
            catch (Exception ex)
            {
                result.ForeColor = Color.DarkRed;
                result.Text = ex.Message;
            }
        }
    }
}
