/*
 * Represents one event drawn inside a day cell of ndMonthEvent and wraps the source object given
 * as m_objEvent. The constructor takes text color, font and alignment from the owning control and
 * the BeforeEventDraw delegate from that control's m_month, so both must exist before an Event is
 * built. The class also keeps the date, selection flag, display text, names and colors. Dispose
 * releases only the region, because the font belongs to the control.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace PriviZo.Functions.Calendar
{
    public class Event : IDisposable
    {
        private ndMonthEvent m_calendar;

        private DateTime m_date;
        internal DateTime Date
        {
            get { return m_date; }
            set { m_date = value; }
        }

        private bool m_selection;
        internal bool Selection
        {
            get { return m_selection; }
            set { m_selection = value; }
        }

        private bool m_focused;
        /// <summary>
        /// Focused has no setter here, and nothing in this class assigns m_focused, so it keeps its
        /// false default.
        /// </summary>
        internal bool Focused { get { return m_focused; } }

        internal bool m_isSelect;
        //原始事件
        internal object m_objEvent;

        internal Rectangle Rect { get { return m_rect; } }

        // region that represents the Event shape.
        private Region m_region;

        private Color m_backColor = Color.BlueViolet;

        private Color m_textColor = Color.Black; // Text color of the Event.

        private Color m_SelectColor = Color.Blue;

        internal bool m_visiable = true;

        private Font m_font = new Font("Arial", 8.25F, FontStyle.Bold);

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        private Rectangle m_rect = new Rectangle();

        internal int m_radius = 10;

        public BeforeEventDrawDelegate BeforeEventDraw;

        private string m_text = string.Empty;

        private string m_textTemp = string.Empty;

        internal string m_Name=string.Empty;

        internal string m_oldName = string.Empty;

        internal bool m_isBlue = true;
        private GraphicsPath m_graphicsPath;
        internal bool isBlue
        {
            get { return m_isBlue; }
            set { m_isBlue = value; }
        }

        public Event(ndMonthEvent calendar, object e)
        {
            m_calendar = calendar;
            m_objEvent = e;
            m_textColor = m_calendar.EventFontColor;
            // The Arial font from the field initializer is released before it is replaced, so the
            // instance keeps no font of its own.
            m_font.Dispose();
            // This is the control's shared EventFont. Dispose deliberately leaves it alone, since
            // disposing it here would break every other user of that font.
            m_font = m_calendar.EventFont;
            m_textAlign = m_calendar.EventTextAlign;
            // The delegate is copied once at construction. Handlers added to
            // m_month.BeforeEventDraw later do not reach this event.
            BeforeEventDraw = m_calendar.m_month.BeforeEventDraw;
        }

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

        

        /// <summary>
        /// Write-only: the color can be set from outside but is read only inside the class.
        /// </summary>
        internal Color BackColor
        {
            set 
            {
                m_backColor = value;
            }
        }

        internal string Text
        {
            get {
                return m_text;
            }
            set 
            {
                m_text = value;
            }
        }
        #region IDisposable Members
        public void Dispose()
        {
            // Only the region is released. m_font is the control's EventFont and must outlive this
            // event.
            if (m_region != null) m_region.Dispose();
        }
        #endregion
    }
}
