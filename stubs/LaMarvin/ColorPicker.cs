// Stand-in for the LaMarvin ColorPicker control (LaMarvin.Windows.Forms.ColorPicker): a swatch of
// the chosen colour, with its name when TextDisplayed; a click opens the standard colour
// dialog, and a new colour raises ColorChanged.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace LaMarvin.Windows.Forms
{
    public class ColorPicker : Control
    {
        private Color color = Color.Black;
        private bool textDisplayed = true;

        public event EventHandler ColorChanged;

        public ColorPicker()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
        }

        public Color Color
        {
            get { return color; }
            set
            {
                if (color == value) return;
                color = value;
                Invalidate();
                OnColorChanged(EventArgs.Empty);
            }
        }

        public bool TextDisplayed
        {
            get { return textDisplayed; }
            set { textDisplayed = value; Invalidate(); }
        }

        protected virtual void OnColorChanged(EventArgs e)
        {
            var h = ColorChanged;
            if (h != null) h(this, e);
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            using (var dialogo = new ColorDialog { Color = color, FullOpen = true })
            {
                if (dialogo.ShowDialog(this) == DialogResult.OK)
                    Color = dialogo.Color;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            int lado = textDisplayed ? Math.Min(Height, Width) : Width;
            using (var relleno = new SolidBrush(color))
                e.Graphics.FillRectangle(relleno, 0, 0, lado - 1, Height - 1);
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, lado - 1, Height - 1);
            if (textDisplayed)
                TextRenderer.DrawText(e.Graphics, color.Name, Font, new Rectangle(lado + 2, 0, Width - lado - 2, Height), ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            base.OnPaint(e);
        }
    }
}
