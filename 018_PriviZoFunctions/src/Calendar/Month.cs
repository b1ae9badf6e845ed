/*
 * Holds the state of the day grid for one displayed month: colours, a font, an alignment, a region
 * and the cell array. It also has fields for layout (cell size and padding, all zero at first),
 * mouse tracking, focus and a list of selected dates. The constructor only sets a white
 * background, black text and an 8.25-point regular font from the calendar's family. The layout
 * fields and the Day entries stay at their defaults until they are assigned.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal partial class Month : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private Region m_region;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        /// <summary>
        /// Sized for 42 Day entries but filled with nulls here; it is internal so other calendar
        /// classes can reach the cells directly.
        /// </summary>
        internal Day[] m_days = new Day[42];
        private Rectangle m_rect = new Rectangle();
        private Point oldMouseLocation = new Point();
        private int focusedIndex = 0;
        private Rectangle m_SelectionRect = new Rectangle();
        List<DateTime> dateSelectionList=new List<DateTime>();
        bool isSelectEmpty = false;
        bool isMouseDown = false;
        private int selectionStart = 0;
        private int cellWidth = 0;
        private int cellHeight = 0;
        private int paddingX = 0;
        private int paddingY = 0;
        /// <summary>
        /// Both trailing-date flags start true and are exposed only through read-only properties.
        /// </summary>
        bool m_trailingSmallerDateVisiable = true;
        bool m_trailingLagerDateVisiable = true;
        public Color BackColor
        {
            get { return this.m_backColor; }
        }

        public Color ForeColor
        {
            get { return this.m_foreColor; }
        }

        public Font Font
        {
            get { return this.m_font; }
        }

        public ContentAlignment TextAlign
        {
            get { return this.m_textAlign; }
        }
        public bool TrailingSmallerDateVisiable
        {
            get { return this.m_trailingSmallerDateVisiable; }
        }

        public bool TrailingLagerDateVisiable
        {
            get { return this.m_trailingLagerDateVisiable; }
        }

        public Month(ndMonthCalendar calendar)
        {
            this.m_calendar = calendar;
            this.m_backColor = Color.White;
            this.m_foreColor = Color.Black;
            this.m_font = new Font(this.m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }
        /// <summary>
        /// m_region starts null, so it must be assigned before this hit test runs.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }
    }
}
