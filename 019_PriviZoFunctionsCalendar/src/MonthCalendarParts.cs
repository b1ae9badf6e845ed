using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace PriviZo
{
    /// <summary>An item of a schedule list, as the calendar's event arguments carry it.</summary>
    public class ndScheduleListItem
    {
    }
}

namespace PriviZo.Functions.Calendar
{
    public delegate void BeforeMonthDrawDelegate(object sender, eMonth month);

    public delegate void BeforeDayDrawDelegate(object sender, eDay day);

    public delegate void BeforeEventDrawDelegate(object sender, Event e);

    public delegate void ShowDayEventDetailDelegate(object sender, eDay day);

    /// <summary>A font with the colour it is drawn in.</summary>
    public class CalendarFont
    {
        public Font Font = SystemFonts.DefaultFont;
        public Color Color = Color.Black;
    }

    /// <summary>The month calendar that the calendar parts (Day, Header, Month, Week…) belong to.</summary>
    public class ndMonthCalendar : Control
    {
        public CalendarFont HeaderFont = new CalendarFont();
        internal WeekNumber m_weekNumber;
        internal CultureInfo m_Culture = CultureInfo.CurrentCulture;

        public ndMonthCalendar()
        {
            m_weekNumber = new WeekNumber(this);
        }
    }

    /// <summary>The month of events that the event parts (eDay, eMonth, Event…) belong to.</summary>
    public class ndMonthEvent : Control
    {
        public CalendarFont HeaderFont = new CalendarFont();
        internal eMonth m_month;
        public Font EventFont = SystemFonts.DefaultFont;
        public Color EventFontColor = Color.Black;
        public ContentAlignment EventTextAlign = ContentAlignment.MiddleLeft;
        public Font DayFont = SystemFonts.DefaultFont;
        public Color DayFontColor = Color.Black;
        public ContentAlignment DayTextAlign = ContentAlignment.TopLeft;
        public Color DayBackColor = Color.White;
        public Color DayHeadBackColor = Color.Gainsboro;

        public ndMonthEvent()
        {
            m_month = new eMonth(this);
        }
    }
}
