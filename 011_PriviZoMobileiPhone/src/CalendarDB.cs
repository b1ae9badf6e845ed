/*
 * Wraps the calendar database behind one SQLite connection. Its public methods build a fixed query
 * or fill in default arguments and pass them to a fuller overload. Event queries sort by start
 * date and then end date, both descending, so the latest events come first. GetAllEventList also
 * joins each event with its rows in the occurrence cache.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Data;

namespace PriviZo.Mobile.iPhone
{
    public sealed partial class CalendarDB:IDisposable
    {
        private SQLiteConnection calendarConn;

        private string mstrCalendarTempDB;

        public event EventHandler<DataTransferEventArgs> DataTransfer;

        public event EventHandler<ImOrExportEventArgs> ImportCalendar;

        public event EventHandler<ImOrExportEventArgs> ExportCalendar;

        public DataTable GetEvents()
        {
            // Selects a fixed column list rather than *, so the returned DataTable has exactly
            // these eight columns in this order.
            return this.GetEvents("SELECT ROWID,summary,location,description,start_date,start_tz,end_date,all_day FROM [event]"); 
        }

        internal bool InsertEvent(string sql)
        {
           return InsertEvent(sql, null); 
        }
        
        public void ImportFromDto(List<CalendarDTO> list)
        {
            ImportFromDto(list, 0); 
        }

        public event EventHandler CalendarUpdated;

        public List<CalendarEntity> GetCalendarSimpleList()
        {
            return SelectCalendarSimpleList("Select * From [Calendar]");
        }

        public List<CalendarEntity> GetCalendarList()
        {
            return SelectCalendarList("Select * From [Calendar]");
        }

        public List<CalendarEventEntity> GetEventList()
        {
            return SelectEventList("Select * From [Event] order by [Event].start_date desc,[Event].end_date desc ");
        }

        public List<CalendarEventEntity> GetEventList(DateTime date)
        {
            // Passes the same date as start and end, -1 for the calendar and an empty string, so a
            // single-day query goes through the range overload.
            return GetEventList(-1, date, date, string.Empty); 
        }

        public List<CalendarEventEntity> GetEventList(DateTime start, DateTime end)
        {
            return GetEventList(-1, start, end, string.Empty); 
        }
        /// <summary>
        /// 获取在指定日历在指定的时间范围的所有的事件
        /// </summary>
        /// <param name="calendarID">所在的日历</param>
        /// <param name="start">开始时间</param>
        /// <param name="end">结束时间</param>
        /// <returns></returns>
        public List<CalendarEventEntity> GetEventList(int calendarID, DateTime start, DateTime end)
        {
            return GetEventList(calendarID, start, end, string.Empty); 
        }

        public List<CalendarEventEntity> GetEventListInterDay(List<DateTime> lstDate)
        {
            return GetEventListInterDay(-1, lstDate); 
        }
       
        public List<CalendarEventEntity> GetAllEventList()
        {
            // The left join keeps events that have no occurrence cache row, whose cache columns
            // come back null. It also repeats an event once for each matching cache row.
            return SelectEventList("Select * From [Event]  left join [OccurrenceCache] on [Event].ROWID = [OccurrenceCache].event_id  order by [Event].start_date desc,[Event].end_date desc ");
        }

        private void InsertOccurrenceCache(CalendarEventEntity eEntity)
        {
            InsertOccurrenceCache(eEntity, true); 
        }

        public bool EditCalendarEvent(CalendarEventEntity eEntity)
        {
            // Passes the event's own Start as the second argument and false as the third.
            return EditCalendarEvent(eEntity, eEntity.Start, false);            
        }

        #region 单例模式

        private static CalendarDB instance = null;
        private static readonly Object locker = new Object();

        #endregion
    }
}
