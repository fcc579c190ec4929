// Stand-in for the vendor library PureComponents.EntrySet (namespace
// PureComponents.EntrySet.Lists): MultiList, a list of checkable items with text, description,
// flag and image, drawn in an owner-drawn ListBox.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PureComponents.EntrySet.Lists
{
    public enum MultiListFlagAlign { Left, Right }
    public enum FlagShape { Rectangle, Circle }

    public class MultiListFlag
    {
        public bool Visible { get; set; } = true;
        public FlagShape Shape { get; set; } = FlagShape.Rectangle;
    }

    public class MultiListItemStyle
    {
        /// <summary>Back colour of the item while its UseLocalStyle is on.</summary>
        public Color BackColor { get; set; } = Color.Empty;
    }

    public class MultiListActionItemStyle { }
    public class MultiListBackgroundStyle { }
    public class MultiListListStyle { }

    public class MultiListStyle
    {
        public MultiListActionItemStyle ActionItemStyle { get; set; } = new MultiListActionItemStyle();
        public MultiListBackgroundStyle BackgroundStyle { get; set; } = new MultiListBackgroundStyle();
        public MultiListListStyle ListStyle { get; set; } = new MultiListListStyle();
    }

    public class MultiListItem
    {
        public string Text { get; set; } = "";
        public string Description { get; set; } = "";
        public Image Image { get; set; }
        public MultiListFlag Flag { get; set; } = new MultiListFlag();
        public MultiListItemStyle Style { get; set; } = new MultiListItemStyle();
        public bool UseLocalStyle { get; set; }
        public CheckState CheckState { get; set; } = CheckState.Unchecked;
        public bool AllowSelect { get; set; } = true;
        public bool ShowDivider { get; set; }
        public Color DividerColor { get; set; } = Color.LightGray;

        public override string ToString() => Text;
    }

    public class MultiListItemCollection : IEnumerable<MultiListItem>
    {
        private readonly MultiList _owner;
        internal MultiListItemCollection(MultiList owner) { _owner = owner; }

        internal ListBox.ObjectCollection Inner => _owner.Box.Items;

        public int Count => Inner.Count;
        public MultiListItem this[int index] => (MultiListItem)Inner[index];

        /// <summary>Adds at the end, or in text order while the list is Sorted.</summary>
        public void Add(MultiListItem item)
        {
            if (item == null) throw new ArgumentNullException(nameof(item));
            if (!_owner.Sorted) { Inner.Add(item); return; }
            int i = 0;
            while (i < Inner.Count && MultiList.Compare(this[i], item) <= 0) i++;
            Inner.Insert(i, item);
        }

        public IEnumerator<MultiListItem> GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A list of checkable items; a click on the check box or Space toggles the check.</summary>
    public class MultiList : UserControl, ISupportInitialize
    {
        internal readonly ListBox Box;
        private bool _showCheck = true, _showDescription = true, _showFlag = true, _showImage = true;
        private MultiListFlagAlign _flagAlign = MultiListFlagAlign.Left;

        private const int Pad = 3, CheckSize = 13, FlagWidth = 16;
        private static readonly Color FlagColor = Color.SteelBlue;

        public MultiList()
        {
            Box = new ListBox
            {
                Dock = DockStyle.Fill,
                DrawMode = DrawMode.OwnerDrawFixed,
                IntegralHeight = false,
                BorderStyle = BorderStyle.FixedSingle
            };
            Box.DrawItem += Box_DrawItem;
            Box.MouseDown += Box_MouseDown;
            Box.KeyDown += Box_KeyDown;
            Controls.Add(Box);
            Items = new MultiListItemCollection(this);
            UpdateItemHeight();
        }

        public MultiListItemCollection Items { get; }
        public MultiListItem ActionItem { get; set; } = new MultiListItem();
        public MultiListStyle Style { get; set; } = new MultiListStyle();
        public bool Sorted { get; set; }

        public object SelectedValue
        {
            get => Box.SelectedItem;
            set
            {
                if (value == null) Box.ClearSelected();
                else Box.SelectedItem = value;
            }
        }

        public bool ShowCheck { get => _showCheck; set { _showCheck = value; Box.Invalidate(); } }
        public bool ShowFlag { get => _showFlag; set { _showFlag = value; Box.Invalidate(); } }
        public bool ShowImage { get => _showImage; set { _showImage = value; UpdateItemHeight(); } }
        public bool ShowDescription { get => _showDescription; set { _showDescription = value; UpdateItemHeight(); } }
        public MultiListFlagAlign FlagAlign { get => _flagAlign; set { _flagAlign = value; Box.Invalidate(); } }

        /// <summary>Puts the items in text order.</summary>
        public void Sort()
        {
            var list = new List<MultiListItem>(Items);
            // stable: equal texts keep their order
            var indexed = new List<KeyValuePair<int, MultiListItem>>();
            for (int i = 0; i < list.Count; i++) indexed.Add(new KeyValuePair<int, MultiListItem>(i, list[i]));
            indexed.Sort((a, b) => { int c = Compare(a.Value, b.Value); return c != 0 ? c : a.Key.CompareTo(b.Key); });
            object selected = Box.SelectedItem;
            Box.BeginUpdate();
            Box.Items.Clear();
            foreach (var kv in indexed) Box.Items.Add(kv.Value);
            Box.EndUpdate();
            if (selected != null) Box.SelectedItem = selected;
        }

        internal static int Compare(MultiListItem a, MultiListItem b) =>
            string.Compare(a.Text, b.Text, StringComparison.CurrentCultureIgnoreCase);

        private void UpdateItemHeight()
        {
            int line = Font.Height;
            int h = _showDescription ? 2 * line + Pad * 2 : line + Pad * 2;
            Box.ItemHeight = Math.Min(255, Math.Max(h, CheckSize + Pad * 2));
            Box.Invalidate();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            UpdateItemHeight();
        }

        private Rectangle CheckRect(Rectangle bounds) =>
            new Rectangle(bounds.X + Pad, bounds.Y + (bounds.Height - CheckSize) / 2, CheckSize, CheckSize);

        private void Box_DrawItem(object sender, DrawItemEventArgs e)
        {
            if (e.Index < 0 || e.Index >= Box.Items.Count) return;
            var item = (MultiListItem)Box.Items[e.Index];
            var g = e.Graphics;
            var b = e.Bounds;
            bool selected = (e.State & DrawItemState.Selected) != 0;

            Color back = item.UseLocalStyle && item.Style != null && !item.Style.BackColor.IsEmpty ? item.Style.BackColor : Box.BackColor;
            using (var brush = new SolidBrush(back)) g.FillRectangle(brush, b);
            if (selected)
                using (var sel = new SolidBrush(Color.FromArgb(90, SystemColors.Highlight))) g.FillRectangle(sel, b);

            int x = b.X + Pad;
            if (_showCheck)
            {
                ButtonState st = ButtonState.Flat;
                if (item.CheckState == CheckState.Checked) st |= ButtonState.Checked;
                else if (item.CheckState == CheckState.Indeterminate) st |= ButtonState.Checked | ButtonState.Inactive;
                ControlPaint.DrawCheckBox(g, CheckRect(b), st);
                x += CheckSize + Pad;
            }
            int right = b.Right - Pad;
            bool drawFlag = _showFlag && item.Flag != null && item.Flag.Visible;
            if (drawFlag)
            {
                int fy = b.Y + (b.Height - 10) / 2;
                Rectangle fr;
                if (_flagAlign == MultiListFlagAlign.Left) { fr = new Rectangle(x, fy, FlagWidth - 4, 10); x += FlagWidth; }
                else { fr = new Rectangle(right - (FlagWidth - 4), fy, FlagWidth - 4, 10); right -= FlagWidth; }
                using (var fb = new SolidBrush(FlagColor))
                {
                    if (item.Flag.Shape == FlagShape.Circle) g.FillEllipse(fb, fr);
                    else g.FillRectangle(fb, fr);
                }
            }
            if (_showImage && item.Image != null)
            {
                int size = Math.Min(b.Height - 2, 32);
                g.DrawImage(item.Image, new Rectangle(x, b.Y + (b.Height - size) / 2, size, size));
                x += size + Pad;
            }
            var textColor = Box.ForeColor;
            int line = Font.Height;
            if (_showDescription && !string.IsNullOrEmpty(item.Description))
            {
                using (var bold = new Font(Font, FontStyle.Bold))
                    TextRenderer.DrawText(g, item.Text, bold, new Rectangle(x, b.Y + Pad, right - x, line), textColor, TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                TextRenderer.DrawText(g, item.Description, Font, new Rectangle(x, b.Y + Pad + line, right - x, line), SystemColors.GrayText, TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            }
            else
            {
                TextRenderer.DrawText(g, item.Text, Font, new Rectangle(x, b.Y, right - x, b.Height), textColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            }
            if (item.ShowDivider)
                using (var pen = new Pen(item.DividerColor)) g.DrawLine(pen, b.Left, b.Bottom - 1, b.Right, b.Bottom - 1);
            if ((e.State & DrawItemState.Focus) != 0) e.DrawFocusRectangle();
        }

        private void Toggle(int index)
        {
            var item = (MultiListItem)Box.Items[index];
            item.CheckState = item.CheckState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
            Box.Invalidate(Box.GetItemRectangle(index));
        }

        private void Box_MouseDown(object sender, MouseEventArgs e)
        {
            if (!_showCheck || e.Button != MouseButtons.Left) return;
            int index = Box.IndexFromPoint(e.Location);
            if (index < 0 || index >= Box.Items.Count) return;
            var r = CheckRect(Box.GetItemRectangle(index));
            r.Inflate(2, 2);
            if (r.Contains(e.Location)) Toggle(index);
        }

        private void Box_KeyDown(object sender, KeyEventArgs e)
        {
            if (_showCheck && e.KeyCode == Keys.Space && Box.SelectedIndex >= 0)
            {
                Toggle(Box.SelectedIndex);
                e.Handled = true;
            }
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { UpdateItemHeight(); }
    }
}
