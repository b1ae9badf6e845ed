/*
 * Holds the state of one day cell in the ndMonthCalendar grid: its date, selection and focus
 * flags, visibility, text alignment, and the rectangle and region it covers. Hit tests go through
 * m_region with the two IsVisible overloads, so the region must be assigned before either is
 * called; neither checks it for null. The constructor builds the cell's own font, and Dispose
 * releases that font and the region if one was set.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Represents the day at the <see cref="ndMonthCalendar">ndMonthCalendar</see> month object.
    /// </summary>
    internal class Day : IDisposable
    {
        private ndMonthCalendar m_calendar;

        private Font m_font;
        private DateTime m_date;

        private bool m_selection;
        private bool m_focused;
        private Region m_region;

        /// <summary>
        /// m_rect starts as an empty rectangle and nothing in this class assigns it, so Rect stays
        /// empty unless layout code outside the class changes it.
        /// </summary>
        internal Rectangle Rect { get { return m_rect; } }

        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }

        /// <summary>
        /// Point overload for mouse hit testing. It has the same precondition as the clip overload:
        /// m_region must not be null.
        /// </summary>
        internal bool IsVisible(Point p)
        {
            return m_region.IsVisible(p);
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

        // Background color of the day.
        private Color m_backColor = Color.White;
        // Text color of the day.
        private Color m_textColor = Color.Black;
        // Alignment of the day text.
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        internal ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
            set
            {
                m_textAlign = value;
            }
        }

        private bool m_visible = true;
        internal bool Visible
        {
            get
            {
                return m_visible;
            }
            set
            {
                m_visible = value;
            }
        }

        private Rectangle m_rect = new Rectangle();

        private Point notifyPoint = new Point();

        public Day(ndMonthCalendar calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_textColor = Color.Black;
            // Only the family name is taken from the calendar font; the size is fixed at 8.25
            // points whatever size the control uses.
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Regular);
        }

        public void Dispose()
        {
            // The region is optional, but the constructor always creates the font, so the font is
            // disposed without a check.
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
        }

    }
}
