/*
 * Holds the look of the calendar footer strip: back and fore colours, a text and its alignment,
 * and rectangles for the strip, a colour area and the text, all starting empty. Every property is
 * read-only, so values change only inside the class. The constructor sets black text on white with
 * its own 8.25-point font in the calendar's family, and Dispose releases that font and the region
 * if one exists.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal class Footer : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private string m_text;
        private Region m_region;
        ContentAlignment m_textAlign = ContentAlignment.MiddleLeft;
        Rectangle m_colorRect = new Rectangle();
        Rectangle m_textRect = new Rectangle();
        Rectangle m_rect = new Rectangle();
        internal Color BackColor
        {
            get { return m_backColor; }
        }

        internal Color ForeColor
        {
            get { return m_foreColor; }
        }

        internal Font Font
        {
            get { return m_font; }
        }

        internal ContentAlignment TextAlign
        {
            get { return m_textAlign; }
        }

        internal string Text
        {
            get { return m_text; }
        }

        public Footer(ndMonthCalendar calendar)
        {
            m_calendar = calendar;

            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        public void Dispose() 
        {  
            // The font always exists after construction, so only the region, which starts null,
            // needs a check.
            if (m_region != null) m_region.Dispose();  
            m_font.Dispose();
        } 

    }
}
