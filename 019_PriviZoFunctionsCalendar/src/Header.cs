using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the header section of the <see cref="ndMonthCalendar">ndMonthCalendar</see> object.
    /// </summary>
    internal class Header : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Font m_font;
        private string m_text;
        private string m_dateString;

        private Color m_backColor = SystemColors.ActiveCaption;
        /// <summary>
        /// Gets a color that represent background color of the header.
        /// </summary>
        internal Color BackColor { get { return m_backColor; } }

        private Color m_foreColor = SystemColors.ActiveCaptionText;
        /// <summary>
        /// Gets a color that represent foreground color of the header.
        /// </summary>
        internal Color ForeColor { get { return m_foreColor; } }

        /// <summary>
        /// Gets a font that represent font of both range and date text.
        /// </summary>
        internal Font Font
        {
            get
            {
                return m_font;
            }
        }  

        /// <summary>
        /// Gets range text.
        /// </summary>
        internal string Text
        {
            get
            {
                return m_text;
            }
        }

        /// <summary>
        /// Gets date text.
        /// </summary>
        internal string DateString
        {
            get
            {
                return m_dateString;
            }
        }

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        /// <summary>
        /// Gets the alignment of the text content on the header.
        /// </summary>
        internal ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
        }

        private bool m_yearSelector = true;
        internal bool YearSelector { get { return m_yearSelector; } }

        private bool m_monthSelector = true;
        internal bool MonthSelector { get { return m_monthSelector; } }
    


        private Rectangle m_prevYearBtnRect = new Rectangle(); // prev year button rectangle
        private Rectangle m_nextYearBtnRect = new Rectangle(); // next year button rectangle
        private ButtonState m_prevYearBtnState = ButtonState.Flat; // prev year button state
        private ButtonState m_nextYearBtnState = ButtonState.Flat; // next year button state

        private Rectangle m_prevBtnRect = new Rectangle(); // prev month button rectangle
        private Rectangle m_nextBtnRect = new Rectangle(); // next month button rectangle
        private ButtonState m_prevBtnState = ButtonState.Flat; // preb month button state
        private ButtonState m_nextBtnState = ButtonState.Flat; // next month button state


        private Rectangle m_textRect = new Rectangle(); // text rectanlge (contains both range and date text)


        private Rectangle m_rect = new Rectangle();

        // Contro region cache.
        private Region m_region;

        private bool isMouseDown;

        /// <summary>
        /// Reuses ButtonState as a tag: Pushed means the previous-month arrow, Checked the next
        /// one, Flat neither.
        /// </summary>
        private ButtonState ArrowButtonFrom(Point p)
        {
            if(m_prevBtnRect.Contains(p))
                return ButtonState.Pushed;
            if(m_nextBtnRect.Contains(p))
                return ButtonState.Checked;
            return ButtonState.Flat;
        }

        /// <summary>
        /// With isDrawing true the title text is drawn; with false only m_textRect is measured.
        /// Both rebuild the button rectangles.
        /// </summary>
        private void UpdateLayout(bool isDrawing)
        {
            // Nothing is laid out until there is title text, so the button rectangles keep their
            // earlier values.
            if(m_text == null || m_text.Length == 0)
                return;

            int monthArrowButtonWidth = 19;
            int yearArrowButtonWidth = 19, yearArrowButtonHeight = 21;

            // Year buttons are 19 wide and 21 tall, placed 2 px below the top edge at each end.
            m_prevYearBtnRect = new Rectangle(m_rect.X, m_rect.Y + 2, yearArrowButtonWidth, yearArrowButtonHeight);
            m_nextYearBtnRect = new Rectangle(m_rect.X + m_rect.Width - yearArrowButtonWidth, m_rect.Y + 2, yearArrowButtonWidth, yearArrowButtonHeight);

            // Month arrows sit just inside the year buttons, 19 wide, with 2 px of space above and
            // below.
            m_prevBtnRect = new Rectangle(m_rect.X + yearArrowButtonWidth, m_rect.Y + 2, monthArrowButtonWidth, m_rect.Height - 4);
            m_nextBtnRect = new Rectangle(m_rect.X + m_rect.Width - yearArrowButtonWidth - monthArrowButtonWidth, m_rect.Y + 2, monthArrowButtonWidth, m_rect.Height - 4);

            Rectangle bounds = new Rectangle();
            // Text space leaves room for both arrow pairs. For a width of 200 that gives X+38 and
            // a width of 200-76=124; without year buttons it is X+19 and 162.
            if (YearSelector)
            {
                bounds = new Rectangle(m_rect.X + monthArrowButtonWidth + yearArrowButtonWidth, m_rect.Y,
                    m_rect.Width - monthArrowButtonWidth * 2 - yearArrowButtonWidth * 2, m_rect.Height);
            }
            else
            {
                bounds = new Rectangle(m_rect.X + monthArrowButtonWidth, m_rect.Y,
                   m_rect.Width - monthArrowButtonWidth * 2, m_rect.Height);
            }

            Graphics g = m_calendar.CreateGraphics();
            if (isDrawing)
            {
                StringFormat strFormat = new StringFormat();
                strFormat.Alignment = StringAlignment.Center;
                strFormat.LineAlignment = StringAlignment.Center;
                using (SolidBrush brush = new SolidBrush(m_calendar.HeaderFont.Color))
                    g.DrawString(m_text, m_font, brush, bounds, strFormat);
                strFormat.Dispose();
            }
            else
            {
                SizeF textSize = g.MeasureString(m_text, m_font);
                // Adding 0.5 before the cast rounds to the nearest pixel, so 52.6 becomes 53.
                int textWidth = (int)(textSize.Width + 0.5F);
                int textHeight = (int)(textSize.Height + 0.5F);

                int textWidthPadding = 10;
                int textHeightPadding = 0;

                int totalTextWidth = textWidth + textWidthPadding;
                int totalTextHeight = textHeight + textHeightPadding;

                // Centered across the text space with 10 px of extra width. For a space of 124 and
                // text width 53+10=63, X is bounds.X+30.
                m_textRect = new Rectangle(bounds.X + (bounds.Width - totalTextWidth) / 2,
                        bounds.Y + (bounds.Height - totalTextHeight) / 2,
                        totalTextWidth, totalTextHeight);
            }
            g.Dispose();
        }

        /// <summary>
        /// Initialize instance of class <see cref="Header">Header</see>.
        /// </summary>
        public Header(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            // Starts from a fixed blue bar with white bold text instead of the system caption
            // colors set at the field.
            m_backColor = Color.FromArgb(0,84,227);
            m_foreColor = Color.White;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Bold);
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
