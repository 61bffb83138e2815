/*
 * Defines two small data holders used by the charts. DataPoint pairs a series with a point index
 * and is attached to hit rectangles, so a tap can be resolved to a series and index. MarginPadding
 * is an immutable set of four side widths. It has value equality, a combined hash, a readable
 * string form and scaling by a size factor.
 */
using System;

namespace Renvaren.Controls.CompactChart
{
    /// <summary>
    /// Hit-test target attached by the drawing code through AddRectangle and returned from
    /// GetDataAt.
    /// </summary>
    class DataPoint
    {
        public Series Series;
        public int Index;

        public DataPoint(Series series, int index)
        {
            Series = series;
            Index = index;
        }
    }

    public class MarginPadding
    {
        #region " constructor "

        /// <summary>
        /// One shared instance with 16 on every side, returned by Default.
        /// </summary>
        private static MarginPadding m_Default = new MarginPadding();

        public MarginPadding()
            : this(16)
        {
        }

        public MarginPadding(int all)
        {
            m_Left = all;
            m_Right = all;
            m_Top = all;
            m_Bottom = all;
        }

        public MarginPadding(int left, int top, int right, int bottom)
        {
            m_Left = left;
            m_Right = right;
            m_Top = top;
            m_Bottom = bottom;
        }

        #endregion
        #region " public properties "

        private int m_Left;
        public int Left
        {
            get
            {
                return m_Left;
            }
        }

        private int m_Right;
        public int Right
        {
            get
            {
                return m_Right;
            }
        }

        private int m_Top;
        public int Top
        {
            get
            {
                return m_Top;
            }
        }

        private int m_Bottom;
        public int Bottom
        {
            get
            {
                return m_Bottom;
            }
        }

        public static MarginPadding Default
        {
            get
            {
                return m_Default;
            }
        }

        #endregion
        #region " overridden funcs "

        /// <summary>
        /// Lists the sides in left, top, right, bottom order, for example "16; 16; 16; 16".
        /// </summary>
        public override string ToString()
        {
            return Convert.ToString(m_Left) + "; " + Convert.ToString(m_Top) + "; " + Convert.ToString(m_Right) + "; " + Convert.ToString(m_Bottom);
        }

        public override bool Equals(object o)
        {
            if (o is MarginPadding)
            {
                // Two paddings are equal when all four sides match, using the == operator below.
                return (MarginPadding)o == this;
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Shift binds tighter than XOR, so each side is moved into its own byte before
            // combining: left ^ (top << 8) ^ (right << 16) ^ (bottom << 24).
            return m_Left ^ m_Top << 8 ^ m_Right << 16 ^ m_Bottom << 24;
        }

        #endregion
        #region " operators "

        public static bool operator ==(MarginPadding left, MarginPadding right)
        {
            if ((object)left == null || (object)right == null)
                return (object)left == (object)right;
            if (left.Left == right.Left && left.Top == right.Top && left.Right == right.Right && left.Bottom == right.Bottom)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        public static bool operator !=(MarginPadding left, MarginPadding right)
        {
            return !(left == right);
        }

        /// <summary>
        /// Scales left and right by the width factor and top and bottom by the height factor,
        /// truncating: 16 on every side scaled by (1.5, 2) gives 24, 32, 24, 32.
        /// </summary>
        public static MarginPadding operator *(MarginPadding left, System.Drawing.SizeF right)
        {
            return new MarginPadding((int)(left.Left * right.Width), (int)(left.Top * right.Height), (int)(left.Right * right.Width), (int)(left.Bottom * right.Height));
        }

        #endregion
    }
}
