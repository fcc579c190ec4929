// Stand-in for the vendor library PureComponents.EntrySet (namespace
// PureComponents.EntrySet.Controls): Divider, Label and EditBox as plain WinForms controls with
// the style objects the designers set.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace PureComponents.EntrySet.Controls
{
    public enum DividerFading
    {
        None,
        Middle
    }

    public class DividerStyle
    {
        public DividerFading Fading { get; set; } = DividerFading.None;
        /// <summary>Line thickness in pixels.</summary>
        public float Size { get; set; } = 1f;
    }

    /// <summary>A horizontal line across the middle of the control.</summary>
    public class Divider : Control
    {
        private DividerStyle _style = new DividerStyle();

        public Divider()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.Selectable, false);
            TabStop = false;
            ForeColor = SystemColors.ControlDark;
        }

        public DividerStyle Style
        {
            get => _style;
            set { _style = value ?? new DividerStyle(); Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Width <= 0 || Height <= 0) return;
            float thickness = Math.Max(1f, _style.Size);
            var rect = new RectangleF(0, (Height - thickness) / 2f, Width, thickness);
            if (_style.Fading == DividerFading.Middle && Width > 2)
            {
                using (var brush = new LinearGradientBrush(new Rectangle(0, 0, Width, Math.Max(1, Height)), Color.Transparent, ForeColor, LinearGradientMode.Horizontal))
                {
                    brush.InterpolationColors = new ColorBlend
                    {
                        Colors = new[] { Color.FromArgb(0, ForeColor), ForeColor, Color.FromArgb(0, ForeColor) },
                        Positions = new[] { 0f, 0.5f, 1f }
                    };
                    e.Graphics.FillRectangle(brush, rect);
                }
            }
            else
            {
                using (var brush = new SolidBrush(ForeColor))
                    e.Graphics.FillRectangle(brush, rect);
            }
        }
    }

    public class LabelStyle
    {
        public Font Font { get; set; }
    }

    /// <summary>A label whose Style carries the font.</summary>
    public class Label : System.Windows.Forms.Label, ISupportInitialize
    {
        private LabelStyle _style = new LabelStyle();

        public LabelStyle Style
        {
            get => _style;
            set { _style = value ?? new LabelStyle(); ApplyStyle(); }
        }

        private void ApplyStyle()
        {
            if (_style.Font != null) Font = _style.Font;
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { ApplyStyle(); }
    }

    public class ScreenTip
    {
        public bool Active { get; set; }
        public string Text { get; set; } = "";
        public Color FadeColor { get; set; } = SystemColors.Info;
        public FillStyle FillStyle { get; set; } = FillStyle.Solid;
        public Image Image { get; set; }
    }

    /// <summary>A text box with a screen tip shown on hover while the tip is active.</summary>
    public class EditBox : TextBox
    {
        private ToolTip _tip;

        public ScreenTip ScreenTip { get; } = new ScreenTip();

        protected override void OnMouseHover(EventArgs e)
        {
            base.OnMouseHover(e);
            if (!ScreenTip.Active || string.IsNullOrEmpty(ScreenTip.Text)) return;
            if (_tip == null) _tip = new ToolTip();
            _tip.BackColor = ScreenTip.FadeColor;
            _tip.Show(ScreenTip.Text, this, 0, Height, 5000);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            _tip?.Hide(this);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip?.Dispose();
            base.Dispose(disposing);
        }
    }
}
