/*
 * Holds the look and layout state of a week element of an ndMonthEvent calendar: a light-cyan
 * background, black centered text in its own 8.25-point font, and a list of texts kept beside a
 * list of rectangles. IsVisible tests a clip rectangle against its region, and Dispose frees the
 * region if it is set and the font.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    public class eWeek:IDisposable
    {
        private ndMonthEvent m_calendar;
        private Font m_font;
        private Color m_backColor = Color.LightCyan;
        private Color m_fontColor = Color.Black;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        private List<string> m_weekTextList = new List<string>();
        private List<Rectangle> m_weekRectList = new List<Rectangle>();
        private Rectangle m_rect = new Rectangle();

        private Region m_region;

        public eWeek(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        public Color BackColor { get { return m_backColor; } }
        public Color ForeColor { get { return m_fontColor; } }
        public Font Font { get { return m_font; } }
        public ContentAlignment TextAlign { get { return m_textAlign; } }

        /// <summary>
        /// m_region must be assigned before this is called.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }

        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
