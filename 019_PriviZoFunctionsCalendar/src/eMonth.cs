using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using PriviZo;

namespace PriviZo.Functions.Calendar
{
    public partial class eMonth : IDisposable
    {
        private ndMonthEvent m_calendar;

        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        /// <summary>
        /// 42 cells cover six weeks of seven days, so any month fits whatever weekday it starts on.
        /// </summary>
        internal eDay[] m_days = new eDay[42];
        internal Rectangle m_rect = new Rectangle();

        // Month region.
        private Region m_region;

        private Color m_backColor;
        /// <summary>
        /// Gets a color that represent background color of the month.
        /// </summary>
        public Color BackColor { get { return m_backColor; } }

        private Color m_foreColor;
        /// <summary>
        /// Gets a color that represent foreground color of the month.
        /// </summary>
        public Color ForeColor { get { return m_foreColor; } }

        private Font m_font;
        /// <summary>
        /// Gets a font that represent font of the month text.
        /// </summary>
        public Font Font
        {
            get
            {  
                return m_font;
            }
        }

        /// <summary>
        /// Gets the alignment of the day text content on the year.
        /// </summary>
        public ContentAlignment TextAlign
        {
            get
            {
                return m_textAlign;
            }
        }

        private Point oldMouseLocation = new Point();
        private Rectangle m_SelectionRect = new Rectangle();
        /// <summary>
        /// Index into m_days, so it stays within 0 to 41.
        /// </summary>
        private int focusedIndex;//在m_days[42]中对应的index
        private List<DateTime> dateSelectionList = new List<DateTime>();
        private bool isSelectEmpty;
        private bool isMouseDown;
        private int selectionStart;

        private int cellWidth;
        private int cellHeight;
        private int paddingX;
        private int paddingY;

        #region Settings

        private bool m_trailingSmallerDateVisiable = true;
        /// <summary>
        /// Gets wether trailing smaller date is visiable or not.
        /// </summary>
        public bool TrailingSmallerDateVisiable { get { return m_trailingSmallerDateVisiable; } }

        private bool m_trailingLagerDateVisiable = true;
        /// <summary>
        /// Gets wether trailing larger date is visiable or not.
        /// </summary>
        public bool TrailingLagerDateVisiable { get { return m_trailingLagerDateVisiable; } }

        #endregion

        #region Event

        /// <summary>
        /// The setter swaps the whole array; a replacement should also hold 42 cells, since the
        /// layout is sized for six rows of seven.
        /// </summary>
        public eDay[] DayEventList
        {
            get { return m_days; }
            set { m_days = value; }
        }
        //确定这个月的显示首列的状态
        internal bool isMonthChange = true;
        
        public BeforeMonthDrawDelegate BeforeMonthDraw;
        public BeforeDayDrawDelegate BeforeDayDraw;
        public BeforeEventDrawDelegate BeforeEventDraw;
        public ShowDayEventDetailDelegate ShowEventDetail;
        #endregion

        public eMonth(ndMonthEvent calendar)
        {
            m_calendar = calendar;
            m_backColor = Color.White;
            m_foreColor = Color.Black;
            // Only the family is taken from the owning control; size and style are fixed, so
            // changing the control's font size has no effect here.
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25F, FontStyle.Regular);
        }

        /// <summary>
        /// m_region must be built by layout before this is called, or it throws
        /// NullReferenceException.
        /// </summary>
        internal bool IsVisible(Rectangle clip)
        {
            return m_region.IsVisible(clip);
        }
    }
}
