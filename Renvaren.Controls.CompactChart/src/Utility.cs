/*
 * Holds shared drawing helpers: one reusable brush and pen, and four functions that compute where
 * an axis label goes relative to an anchor point. The placement functions share PlaceTextDelegate,
 * so Axis.Draw picks one side once and calls it for every label.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    class Utility
    {
        internal delegate Rectangle PlaceTextDelegate (Graphics gr, string text, Font font, int x, int y, int maxWidth);

        private const int HorizontalSpace = 2;
        private const int VerticalSpace = 1;

        /// <summary>
        /// Single shared instances, recoloured on every request. A brush kept from an earlier call
        /// changes colour when GetBrush is called again, and disposing one would break every later
        /// caller.
        /// </summary>
        private static SolidBrush GlobalBrush;
        private static Pen GlobalPen;

        internal static Brush GetBrush(Color color)
        {
            if (GlobalBrush == null)
                return GlobalBrush = new SolidBrush(color);
            else
            {
                GlobalBrush.Color = color;
                return GlobalBrush;
            }
        }

        internal static Pen GetPen(Color color)
        {
            if (GlobalPen == null)
                return GlobalPen = new Pen(color);
            else
            {
                GlobalPen.Color = color;
                return GlobalPen;
            }
        }

        /// <summary>
        /// Centres the label horizontally under (x, y), one pixel down. Width is clipped to
        /// maxWidth before 2 pixels of padding are added on each side: a 30-pixel label with
        /// maxWidth 20 gets a rectangle starting at x - 10, 24 pixels wide.
        /// </summary>
        internal static Rectangle PlaceTextBelow(Graphics gr, string text, Font font, int x, int y, int maxWidth)
        {
            SizeF sz = gr.MeasureString(text, font);
            int height = (int)sz.Height;
            int width = Math.Min((int)sz.Width, maxWidth);

            return new Rectangle(x - width / 2, y + VerticalSpace, width + 2 * HorizontalSpace, height + 2 * VerticalSpace);
        }

        internal static Rectangle PlaceTextAbove(Graphics gr, string text, Font font, int x, int y, int maxWidth)
        {
            SizeF sz = gr.MeasureString(text, font);
            int height = (int)sz.Height;
            int width = Math.Min((int)sz.Width, maxWidth);

            return new Rectangle(x - width / 2, y - height - VerticalSpace, width + 2 * HorizontalSpace, height + 2 * VerticalSpace);
        }

        /// <summary>
        /// Left and right placement centre the label vertically on y and keep a 2-pixel gap from x.
        /// </summary>
        internal static Rectangle PlaceTextLeft(Graphics gr, string text, Font font, int x, int y, int maxWidth)
        {
            SizeF sz = gr.MeasureString(text, font);
            int height = (int)sz.Height;
            int width = Math.Min((int)sz.Width, maxWidth);

            return new Rectangle(x - width - HorizontalSpace, y - height / 2, width + 2 * HorizontalSpace, height + 2 * VerticalSpace);
        }

        internal static Rectangle PlaceTextRight(Graphics gr, string text, Font font, int x, int y, int maxWidth)
        {
            SizeF sz = gr.MeasureString(text, font);
            int height = (int)sz.Height;
            int width = Math.Min((int)sz.Width, maxWidth);

            return new Rectangle(x + HorizontalSpace, y - height / 2, width + 2 * HorizontalSpace, height + 2 * VerticalSpace);
        }
    }
}
