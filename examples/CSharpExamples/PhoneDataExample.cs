using System;
using System.Collections.Generic;
using System.Data;
using PriviZo.Mobile.iPhone;

namespace CSharpExamples
{
    /// <summary>
    /// Imports a calendar entry on the day into the phone (the folder PHONE_ROOT names), makes it
    /// weekly, prints the day's and the next week's events, then the phone's calls and messages.
    /// </summary>
    static class PhoneDataExample
    {
        public static int Run(DateTime day)
        {
            using (CalendarDB calendar = new CalendarDB())
            {
                calendar.ImportFromDto(new List<CalendarDTO> { new CalendarDTO { Summary = "Stand-up", StartDate = day.AddHours(9), EndDate = day.AddHours(9.25) } });
                foreach (CalendarEventEntity e in calendar.GetEventList(day))
                {
                    Console.WriteLine("{0:d}: {1} {2:t}-{3:t}", day, e.Name, e.Start, e.End);
                    e.Repeat = RepeatTypes.EveryWeek;
                    e.RepeatCount = 2;
                    Console.WriteLine("EditCalendarEvent (weekly, twice): " + calendar.EditCalendarEvent(e));
                }
                foreach (CalendarEventEntity e in calendar.GetEventList(day.AddDays(7)))
                    Console.WriteLine("{0:d}: {1} (repeats {2})", day.AddDays(7), e.Name, e.Repeat);
            }
            using (CallHistoryDB calls = new CallHistoryDB())
                foreach (DataRow call in calls.GetCalls().Rows)
                    Console.WriteLine("call {0}, {1} s", call["address"], call["duration"]);
            using (SmsDB sms = new SmsDB())
                foreach (DataRow message in sms.GetMessages().Rows)
                    Console.WriteLine("message {0}: {1}", message["address"], message["text"]);
            return 0;
        }
    }
}
