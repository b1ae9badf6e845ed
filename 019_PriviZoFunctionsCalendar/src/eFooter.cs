/*
 * Holds how a footer of an ndMonthEvent calendar looks: white background, black text, middle-left
 * alignment and its own 8.25-point font in the calendar's font family, all exposed through
 * read-only properties. The footer owns that font and its optional region, and it frees both in
 * Dispose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    public class eFooter:IDisposable
    {
        private ndMonthEvent m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleLeft;
        private string m_text;
        private Rectangle m_colorRect = new Rectangle();
        private Rectangle m_textRect = new Rectangle();
        private Rectangle m_rect = new Rectangle();

        private Region m_region;

        public eFooter(ndMonthEvent calendar)
        {
            m_calendar = calendar;

            m_backColor = Color.White;
            m_foreColor = Color.Black;
            // Only the family name is taken from the calendar's font, so its size and style are
            // not carried over.
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        internal Color BackColor { get { return m_backColor; } }
        internal Color ForeColor { get { return m_foreColor; } }
        internal Font Font { get { return m_font; } }
        internal ContentAlignment TextAlign { get { return m_textAlign; } }
        internal string Text { get { return m_text; } }


        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
