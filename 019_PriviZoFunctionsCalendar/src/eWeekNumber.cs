/*
 * Holds the look of the week numbers of an ndMonthEvent calendar: white background, black centered
 * text in its own 8.25-point font, and lists of week numbers, their rectangles and images. Dispose
 * frees the region if it is set and the font.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    public class eWeekNumber:IDisposable
    {
        private ndMonthEvent m_calendar;
        private Font m_font;
        private Color m_backColor = Color.White;
        private Color m_fontColor = Color.Black;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        private List<int> m_weekNumberList = new List<int>();
        private List<Rectangle> m_weekNumberRectList = new List<Rectangle>();
        private Rectangle m_rect = new Rectangle();
        private List<Image> m_listImage = new List<Image>();

        private Region m_region;

        public eWeekNumber(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        internal Color BackColor { get { return m_backColor; } }
        internal Color ForeColor { get { return m_fontColor; } }
        internal Font Font { get { return m_font; } }
        internal ContentAlignment TextAlign { get { return m_textAlign; } }
        /// <summary>
        /// AsReadOnly wraps the live list rather than copying it, so callers see later changes but
        /// cannot make any.
        /// </summary>
        internal System.Collections.ObjectModel.ReadOnlyCollection<int> WeekNumberList { get { return m_weekNumberList.AsReadOnly(); } }

        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
