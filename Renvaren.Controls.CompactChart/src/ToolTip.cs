/*
 * A small bordered pop-up that shows multi-line text above a point. Show measures the text, adds a
 * line wherever a wide line must wrap within the parent's width less 20 pixels, then sizes and
 * positions itself. OnPaint draws a border and the text inset inside it. The control needs a
 * parent before Show is called.
 */
using System;
using System.Drawing;
using System.Windows.Forms;


namespace Renvaren.Controls.CompactChart
{
    class ToolTip : Control
    {
        public ToolTip()
            : base()
        {
            Visible = false;
            BackColor = SystemColors.Info;
            ForeColor = Color.Black;
            Text = "";
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            Rectangle r = ClientRectangle;
            // Shrunk by one pixel so the outline's right and bottom edges fall inside the control.
            r.Width -= 1;
            r.Height -= 1;

            e.Graphics.DrawRectangle(new Pen(Color.Black), r);

            r.X += 4;
            r.Y += 2;
            r.Width -= 4;
            r.Height -= 2;
            e.Graphics.DrawString(Text, Font, new SolidBrush(ForeColor), r);
        }


        public void Show(Point pt)
        {
            int maxWidth = Parent.Width - 20;
            Graphics gr = CreateGraphics();

            string[] lines = this.Text.Split(new char[] { '\n' });
            const int margin = 3;
            int width = 8;
            int height = 2 * margin;
            foreach (string line in lines)
            {
                SizeF sz = gr.MeasureString(line, Font);
                width = (int)Math.Min(maxWidth, Math.Max(sz.Width, width)) + 8;
                height += (int)sz.Height;

                int l = line.Length;
                int n = 0;
                // Each wrap point is found by growing a substring until it reaches maxWidth, then
                // stepping back to the nearest whitespace, or forward if there is none. Every wrap
                // moves on at least one character and adds one line height.
                while (sz.Width > maxWidth)
                {
                    int w = 0;
                    do
                    {
                        ++w;
                        sz = gr.MeasureString(line.Substring(n, w), Font);
                    } while (sz.Width < maxWidth);
                    int idx = n + w - 1;
                    for (; idx > n + 1; --idx)
                    {
                        if (char.IsWhiteSpace(line[idx])) break;
                    }
                    if (idx == n + 1)
                    {
                        idx = n + w - 1;
                        for (; idx < l; ++idx)
                        {
                            if (char.IsWhiteSpace(line[idx])) break;
                        }
                    }
                    n = Math.Max(idx, n + 1);
                    sz = gr.MeasureString(line.Substring(n), Font);
                    height += (int)sz.Height;
                }
            }
            // The bottom edge sits at the point, the box is centred horizontally and kept within
            // the parent's width, and a left edge at or before 0 moves to 10.
            pt.Y -= height;
            if (pt.Y < 0) pt.Y = 0;
            pt.X -= (width / 2);
            if (pt.X + width > maxWidth)
                pt.X -= (pt.X + width - maxWidth);
            if (pt.X <= 0)
                pt.X = 10;

            gr.Dispose();

            Height = height;
            Width = width;
            Location = pt;
            Visible = true;
            BringToFront();
        }
    }
}
