/*
 * Keeps the state of the calendar's title strip: a title text and a date string, and year and
 * month selector flags that both start true. It also keeps rectangles for previous and next year
 * buttons, previous and next buttons, the text and the whole strip, plus a ButtonState per button
 * that starts flat. All properties are read-only, so changes happen inside the class. The
 * constructor sets a fixed blue background, white text and a bold 8.25-point font in the
 * calendar's family, and Dispose frees that font and any region.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal class Header : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Font m_font;
        private string m_text;
        private string m_dateString;
        private Region m_region;
        /// <summary>
        /// These SystemColors initialisers run before the constructor body, which overwrites both
        /// colours, so a new Header never keeps the system caption colours.
        /// </summary>
        Color m_backColor = SystemColors.ActiveCaption;
        Color m_foreColor = SystemColors.ActiveCaptionText;
        ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        bool m_yearSelector = true;
        bool m_monthSelector = true;
        Rectangle m_prevYearBtnRect = new Rectangle();
        Rectangle m_nextYearBtnRect = new Rectangle();
        Rectangle m_prevBtnRect = new Rectangle();
        Rectangle m_nextBtnRect = new Rectangle();
        Rectangle m_textRect = new Rectangle();
        Rectangle m_rect = new Rectangle();
        bool isMouseDown = false;
        ButtonState m_prevYearBtnState = ButtonState.Flat;
        ButtonState m_nextYearBtnState = ButtonState.Flat;
        ButtonState m_prevBtnState = ButtonState.Flat;
        ButtonState m_nextBtnState = ButtonState.Flat;
        public Header(ndMonthCalendar calendar)
        {
            this.m_calendar = calendar;

            m_backColor = Color.FromArgb(0, 84, 227);
            m_foreColor = Color.White;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Bold);
        }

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
            get { return this.m_font; }
        }

        internal string Text
        {
            get { return this.m_text; }
        }

        internal string DateString
        {
            get { return this.m_dateString; }
        }

        internal ContentAlignment TextAlign
        {
            get { return this.m_textAlign; }
        }

        internal bool YearSelector
        {
            get { return this.m_yearSelector; }
        }

        internal bool MonthSelector
        {
            get { return this.m_monthSelector; }
        }

        /// <summary>
        /// m_region starts null, so a region must exist before this test is called.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }

        /// <summary>
        /// Disposes the region and the font created in the constructor.
        /// </summary>
        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
