/*
 * A serializable calendar record with an id, a store id, a title, read-only, hidden and
 * colour-display flags, a display colour and the list of its events. Each property reads and
 * writes its field directly. Only the event list's setter is limited to this assembly.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace PriviZo.Mobile.iPhone
{
    [Serializable]
    public class CalendarEntity
    {
        /// <summary>
        /// Both ids start at 1 rather than 0, and the title starts as an empty string, so a new
        /// instance has usable values before any are set.
        /// </summary>
        private int rowid = 1;
        private int store_id = 1;
        private string title = "";
        private bool readOnly;
        private bool hidden;
        private bool colorDisplay;
        private Color color = Color.White;
        /// <summary>
        /// Created here, so EventList is never null unless code in this assembly assigns null to
        /// it.
        /// </summary>
        private List<CalendarEventEntity> eventList = new List<CalendarEventEntity>();

        public int ID
        {
            get { return rowid; }
            set { rowid = value; }
        }

        public int StoreID
        {
            get { return store_id; }
            set { store_id = value; }
        }

        public string Title
        {
            get { return title; }
            set { title = value; }
        }

        public bool ReadOnly
        {
            get { return readOnly; }
            set { readOnly = value; }
        }

        public bool Hidden
        {
            get { return hidden; }
            set { hidden = value; }
        }

        public bool ColorDisplay
        {
            get { return colorDisplay; }
            set { colorDisplay = value; }
        }

        public Color Color
        {
            get { return color; }
            set { color = value; }
        }

        public List<CalendarEventEntity> EventList
        {
            get { return eventList; }
            internal set { eventList = value; }
        }

        public CalendarEntity()
        {
        }
    }
}
