using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the month in the <see cref="ndMonthCalendar">ndMonthCalendar</see> object.
    /// </summary>
    internal partial class Month : IDisposable
    {
        private ndMonthCalendar m_calendar;

        private Color m_backColor;
        /// <summary>
        /// Gets a color that represent background color of the month.
        /// </summary>
        public Color BackColor { get { return m_backColor; } }

        private Color m_foreColor;
        /// <summary>
        /// Gets a color that represent foreground color of the month.
        /// </summary>
        public Color ForeColor { get { return m_foreColor; } }

        private Font m_font;
        /// <summary>
        /// Gets a font that represent font of the month text.
        /// </summary>
        public Font Font
        {
            get
            {  
                return m_font;
            }
        }

        /// <summary>
        /// Gets the alignment of the day text content on the year.
        /// </summary>
        public ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
        }

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        //cache for 42 days
        internal Day[] m_days = new Day[42];
        private Rectangle m_rect = new Rectangle();

        private Point oldMouseLocation = new Point();
        private Rectangle m_SelectionRect = new Rectangle();
        /// <summary>
        /// Index into m_days, so it stays within 0 to 41.
        /// </summary>
        private int focusedIndex;//在m_days[42]中对应的index
        private List<DateTime> dateSelectionList = new List<DateTime>();
        private bool isSelectEmpty;
        private bool isMouseDown;
        private int selectionStart;

        private int cellWidth;
        private int cellHeight;
        private int paddingX;
        private int paddingY;

        // Month region.
        private Region m_region;

        #region Settings

        private bool m_trailingSmallerDateVisiable = true;
        /// <summary>
        /// Gets wether trailing smaller date is visiable or not.
        /// </summary>
        public bool TrailingSmallerDateVisiable { get { return m_trailingSmallerDateVisiable; } }

        private bool m_trailingLagerDateVisiable = true;
        /// <summary>
        /// Gets wether trailing larger date is visiable or not.
        /// </summary>
        public bool TrailingLagerDateVisiable { get { return m_trailingLagerDateVisiable; } }

        #endregion

        /// <summary>
        /// Colors start as white and black; the font keeps only the control's family name, at a
        /// fixed size and style.
        /// </summary>
        public Month(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Regular);
        }

        /// <summary>
        /// m_region is set by layout; calling this earlier throws NullReferenceException.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }
    }
}
