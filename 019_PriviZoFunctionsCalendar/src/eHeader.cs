using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Title bar of the month event view, with the same layout as the picker header.
    /// </summary>
    public class eHeader : IDisposable
    {
        private ndMonthEvent m_calendar;
        /// <summary>
        /// This 18 point Arial is let go in the constructor for a bold 8.25 point font in the
        /// control's family.
        /// </summary>
        private Font m_font = new Font("Arial", 18F, FontStyle.Bold);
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
        /// isDrawing true draws the title; false only measures m_textRect. The button rectangles
        /// are rebuilt either way.
        /// </summary>
        private void UpdateLayout(bool isDrawing)
        {
            // Empty or null title text skips layout, so the old button rectangles stay in place.
            if (m_text == null || m_text.Length == 0)
                return;

            int monthArrowButtonWidth = 19;
            int yearArrowButtonWidth = 19, yearArrowButtonHeight = 21;

            // Year buttons are 19 wide and 21 tall at each end, 2 px down from the top.
            m_prevYearBtnRect = new Rectangle(m_rect.X, m_rect.Y + 2, yearArrowButtonWidth, yearArrowButtonHeight);
            m_nextYearBtnRect = new Rectangle(m_rect.X + m_rect.Width - yearArrowButtonWidth, m_rect.Y + 2, yearArrowButtonWidth, yearArrowButtonHeight);

            m_prevBtnRect = new Rectangle(m_rect.X + yearArrowButtonWidth, m_rect.Y + 2, monthArrowButtonWidth, m_rect.Height - 4);
            m_nextBtnRect = new Rectangle(m_rect.X + m_rect.Width - yearArrowButtonWidth - monthArrowButtonWidth, m_rect.Y + 2, monthArrowButtonWidth, m_rect.Height - 4);

            Rectangle bounds = new Rectangle();
            // With a width of 300 the text space starts at X+38 and is 300-76=224 wide; without
            // year buttons it is X+19 and 262.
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
                // The +0.5 turns truncation into rounding to the nearest pixel.
                int textWidth = (int)(textSize.Width + 0.5F);
                int textHeight = (int)(textSize.Height + 0.5F);

                int textWidthPadding = 10;
                int textHeightPadding = 0;

                int totalTextWidth = textWidth + textWidthPadding;
                int totalTextHeight = textHeight + textHeightPadding;

                // Text of width 80+10 in a 224 space starts 67 px in; any odd pixel falls to the
                // right.
                m_textRect = new Rectangle(bounds.X + (bounds.Width - totalTextWidth) / 2,
                        bounds.Y + (bounds.Height - totalTextHeight) / 2,
                        totalTextWidth, totalTextHeight);
            }
            g.Dispose();
        }

        public eHeader(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.FromArgb(0, 84, 227);
            m_foreColor = Color.White;
            m_font.Dispose();
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Bold);
        }

        /// <summary>
        /// m_region must be set by layout first, otherwise this throws NullReferenceException.
        /// </summary>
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
