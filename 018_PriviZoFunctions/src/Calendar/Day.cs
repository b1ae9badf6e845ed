/*
 * Represents one day cell of the month calendar. It carries the date, the selection, focus and
 * visibility flags, a text alignment, its bounds and a region used for hit testing. The
 * constructor builds a new 8.25-point regular font from the owning calendar's font family, and the
 * cell owns that font until Dispose.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace PriviZo.Functions.Calendar
{
    internal class Day : IDisposable
    {
        private Color m_backColor = Color.White;
        private Color m_textColor = Color.Black;
        private Font m_font;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        private ndMonthCalendar m_calendar;
        private DateTime m_date;
        private bool m_selection;
        private bool m_focused;
        private bool m_visible = true;
        private Rectangle m_rect = new Rectangle();
        /// <summary>
        /// Starts null, and both IsVisible overloads call into it directly, so a region must be
        /// assigned before any hit test; only Dispose checks for null.
        /// </summary>
        private Region m_region;
        Point notifyPoint = new Point();

        internal Rectangle Rect
        {
            get { return m_rect; }
        }

        internal DateTime Date
        {
            get { return m_date; }
            set { m_date = value; }
        }

        internal bool Selection
        {
            get { return m_selection; }
            set { m_selection = value; }
        }

        internal bool Focused
        {
            get { return m_focused; }
            set { m_focused = value; }
        }

        internal ContentAlignment TextAlign
        {
            get { return m_textAlign; }
            set { m_textAlign = value; }
        }

        internal bool Visible
        {
            get { return m_visible; }
            set { m_visible = value; }
        }

        public Day(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_textColor = Color.Black;
            // Only the family name is taken from the calendar, so later size or style changes on
            // the calendar font do not reach this cell.
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }

        internal bool IsVisible(Point p)
        {
            return m_region.IsVisible(p);
        }
        
        /// <summary>
        /// Releases the region and the font built in the constructor.
        /// </summary>
        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }
    }
}
