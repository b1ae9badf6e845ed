/*
 * Holds week-number display state: colours, a font, an alignment, a region, the bounds, and lists
 * of numbers and their rectangles that are both empty at first. The constructor sets a white
 * background, black text and an 8.25-point regular font like the other calendar parts, and Dispose
 * frees that font and any region.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.ObjectModel;




namespace PriviZo.Functions.Calendar
{
    internal class WeekNumber : IDisposable
    {
        private ndMonthCalendar m_calendar;
        private Color m_backColor;
        private Color m_foreColor;
        private Font m_font;
        private Region m_region;
        ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;
        List<int> m_weekNumberList = new List<int>();
        List<Rectangle> m_weekNumberRectList = new List<Rectangle>();
        Rectangle m_rect = new Rectangle();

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
            get { return m_font; }
        }

        internal ContentAlignment TextAlign
        {
            get { return m_textAlign; }
        }

        /// <summary>
        /// AsReadOnly wraps the live list rather than copying it, so callers see later changes but
        /// cannot add or remove entries.
        /// </summary>
        internal ReadOnlyCollection<int> WeekNumberList
        {
            get { return m_weekNumberList.AsReadOnly(); }
        }

        public WeekNumber(ndMonthCalendar calendar)
        {
            m_calendar = calendar;

            m_backColor = Color.White;
            m_foreColor = Color.Black;
            m_font = new Font(m_calendar.Font.FontFamily.Name, 8.25f, FontStyle.Regular);
        }

        public void Dispose() 
        {  
            if (m_region != null) m_region.Dispose();  
            m_font.Dispose();
        } 
    }
}
