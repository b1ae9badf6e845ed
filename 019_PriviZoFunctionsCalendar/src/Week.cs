using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the week section of the <see cref="ndMonthCalendar">ndMonthCalendar</see> object.
    /// </summary>
    internal class Week : IDisposable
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

        private List<string> m_weekTextList = new List<string>();

        private List<Rectangle> m_weekRectList = new List<Rectangle>();

        private Rectangle m_rect = new Rectangle();

        /// <summary>
        /// Starts dirty, so the first layout always builds the text list.
        /// </summary>
        private bool isDirtyWeekTextList = true;

        // Month region.
        private Region m_region;

        public Week(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Regular);
        }

        /// <summary>
        /// The text list is rebuilt when it is dirty or when only measuring; a drawing pass reuses
        /// the cached text.
        /// </summary>
        internal void UpdateLayout(bool isDrawing)
        {
            if (isDirtyWeekTextList || !isDrawing)
            {
                m_weekTextList.Clear();

                foreach (int weekNum in m_calendar.m_weekNumber.WeekNumberList)
                {
                    // Formats with the control's culture, so the digits follow its number
                    // settings.
                    m_weekTextList.Add(weekNum.ToString(m_calendar.m_Culture.NumberFormat));
                }

                isDirtyWeekTextList = false;
            }

            // The rectangles are laid out again on every pass, so the old ones go first.
            m_weekRectList.Clear();

            // Needs at least one week number, otherwise the division throws DivideByZeroException.
            int rowCount = m_weekTextList.Count;
            // Integer division drops the remainder: a height of 125 over 6 rows gives 20 px rows
            // and leaves 5 px unused at the bottom.
            int rowHeight = m_rect.Height / rowCount;
            for (int i = 0; i < rowCount; i++)
            {
                m_weekRectList.Add(new Rectangle(m_rect.X, m_rect.Y + (rowHeight * i), m_rect.Width, rowHeight));
            }
        }

        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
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
