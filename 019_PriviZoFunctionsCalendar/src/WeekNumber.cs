using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.ObjectModel;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the week number section of the <see cref="ndMonthCalendar">ndMonthCalendar</see> object.
    /// </summary>
    internal class WeekNumber : IDisposable
    {
        private ndMonthCalendar m_calendar;

        private Color m_backColor;
        /// <summary>
        /// Gets a color that represent background color of the month.
        /// </summary>
        internal Color BackColor { get { return m_backColor; } }

        private Color m_foreColor;
        /// <summary>
        /// Gets a color that represent foreground color of the month.
        /// </summary>
        internal Color ForeColor { get { return m_foreColor; } }

        private Font m_font;
        /// <summary>
        /// Gets a font that represent font of the month text.
        /// </summary>
        internal Font Font
        {
            get
            {
                return m_font;
            }
        }

        /// <summary>
        /// Gets the alignment of the year on its number.
        /// </summary>
        internal ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
        }

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        private List<int> m_weekNumberList = new List<int>();
        /// <summary>
        /// Hands out a read-only view, so callers cannot change the list; the week row text is
        /// built from it.
        /// </summary>
        internal ReadOnlyCollection<int> WeekNumberList
        {
            get { return m_weekNumberList.AsReadOnly(); }
        }

        private List<Rectangle> m_weekNumberRectList = new List<Rectangle>();

        private Rectangle m_rect = new Rectangle();

        // Month region.
        private Region m_region;

        /// <summary>
        /// Uses only the control's font family, at a fixed 8.25 point regular.
        /// </summary>
        public WeekNumber(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Regular);
        }

        #region IDisposable Members

        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }

        #endregion
    }
}
