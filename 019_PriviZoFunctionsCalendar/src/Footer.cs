using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the footer section of the <see cref="ndMonthCalendar">ndMonthCalendar</see> object.
    /// </summary>
    internal class Footer : IDisposable
    {
        private ndMonthCalendar m_calendar;

        private Color m_backColor;
        /// <summary>
        /// Gets a color that represent background color of the footer.
        /// </summary>
        internal Color BackColor { get { return m_backColor; } }

        private Color m_foreColor;
        /// <summary>
        /// Gets a color that represent foreground color of the footer.
        /// </summary>
        internal Color ForeColor { get { return m_foreColor; } }

        private Font m_font;
        /// <summary>
        /// Gets a font that represent font of the footer text.
        /// </summary>
        internal Font Font
        {
            get
            {
                return m_font;
            }
        }

        internal ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
        }

        internal string Text
        {
            get
            {
                return m_text;
            }
        } 

        private string m_text;

        private ContentAlignment m_textAlign = ContentAlignment.MiddleLeft;

        private Rectangle m_colorRect = new Rectangle();
        private Rectangle m_textRect = new Rectangle();
        private Rectangle m_rect = new Rectangle();

        // Month region.
        private Region m_region;

        /// <summary>
        /// Uses only the control's font family, at a fixed 8.25 point regular.
        /// </summary>
        public Footer(ndMonthCalendar calendar)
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
