/*
 * State for one day cell in the ndMonthEvent month grid: date, selection, focus, visibility,
 * colors and the events shown in it. Events are kept in string-keyed dictionaries, m_EventList for
 * Event objects and m_DictEventList for source objects, so each key maps to a single entry. The
 * constructor copies colors, font and alignment from the owning control and the BeforeDayDraw
 * delegate from its m_month. Assigning Date marks the cell as changed through isDayChange.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    public partial class eDay :IDisposable
    {
        private ndMonthEvent m_calendar;
        #region Medthods

        internal Rectangle Rect { get { return m_rect; } }

        internal DateTime m_date;
        internal DateTime Date
        {
            get { return m_date; }
            set
            {
                m_date = value;
                // The flag is set on every assignment, even when the new date equals the old one,
                // and it starts true. A new cell therefore always counts as changed.
                isDayChange = true;
            }
        }

        private bool m_selection;
        internal bool Selection
        {
            get { return m_selection; }
            set { m_selection = value; }
        }

        private bool m_focused;
        internal bool Focused
        {
            get { return m_focused; }
            set { m_focused = value; }
        }
        #endregion

        // Background color of the day.
        private Color m_backColor = Color.White;

        // Text color of the day.
        private Color m_textColor = Color.Black;

        private Color m_HeadColor = Color.LightBlue;

        private Color m_MoreColor = Color.Black;

        // Text font of the day.
        private Font m_font = new Font("Arial", 8.25F, FontStyle.Bold);

        // Alignment of the day text.
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        // Control region cache.
        private Region m_region;

        private bool m_visible = true;

        private Rectangle m_rect = new Rectangle();

        /// <summary>
        /// Source objects keyed by string. This is separate from m_EventList, which holds the Event
        /// wrappers built for drawing.
        /// </summary>
        internal Dictionary<string, object> m_DictEventList = new Dictionary<string, object>();
        #region Event
        internal Dictionary<string, Event> m_EventList = new Dictionary<string,Event>();

        private int ShowCount;
        private int m_Margin = 10;

        /// <summary>
        /// Layout constants in pixels: a day header 21 high, event rows 17 high, a margin of 10,
        /// and "more" text 10 high placed 5 below the header.
        /// </summary>
        private int m_HeadHeight = 21;

        private int m_EventHeight = 17;
        //more字符串的高度
        private int m_MoreHeigh = 10;
        //more到头的距离
        private int m_MoreY = 5;
        private Rectangle m_rectMore = new Rectangle();
        //除开头部剩余的区域
        private Region m_regionMore = new Region();

        private bool isMore;
        internal bool isDayChange = true;

        private bool m_DisplayMonth = false;
        public BeforeDayDrawDelegate BeforeDayShow;
        public ShowDayEventDetailDelegate ShowEventDetail;
        #endregion
        public eDay(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            // The delegate is copied once. Later changes to m_month.BeforeDayDraw do not reach
            // this cell.
            BeforeDayShow=m_calendar.m_month.BeforeDayDraw;
            m_HeadColor = m_calendar.DayHeadBackColor;
            m_backColor = m_calendar.DayBackColor;
            m_textColor = m_calendar.DayFontColor;
            // The Arial field-initializer font is released before the control's DayFont takes its
            // place.
            m_font.Dispose();
            // This is the control's shared DayFont, so the cell does not own it.
            m_font = m_calendar.DayFont;
            m_textAlign = m_calendar.DayTextAlign;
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

        internal bool DisplayMonth
        {
            get { return m_DisplayMonth; }
            set { m_DisplayMonth = value; }
        }
    }
}
