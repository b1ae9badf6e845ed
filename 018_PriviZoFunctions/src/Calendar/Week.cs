/*
 * Describes the strip of day-of-week headings in the calendar: colours, a font and an alignment, a
 * region for hit tests, the strip bounds, and two lists for heading texts and rectangles that are
 * both empty at construction. The constructor sets a white background, black text and an
 * 8.25-point regular font from the calendar's family, and this object owns that font.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal class Week : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private Region m_region;
        ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        List<string> m_weekTextList = new List<string>();
        List<Rectangle> m_weekRectList = new List<Rectangle>();
        Rectangle m_rect = new Rectangle();

        public Color BackColor
        {
            get { return m_backColor; }
        }

        public Color ForeColor
        {
            get { return m_foreColor; }
        }

        public Font Font
        {
            get { return m_font; }
        }

        public ContentAlignment TextAlign
        {
            get { return m_textAlign; }
        }

        public Week(ndMonthCalendar calendar)
        {
            m_calendar = calendar;

            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        /// <summary>
        /// The region starts null, so it must be assigned before this hit test runs.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }

        /// <summary>
        /// The region and the font are released.
        /// </summary>
        public void Dispose() 
        {  
            if (m_region != null) m_region.Dispose();  
            m_font.Dispose();
        } 
    }
}
