namespace PriviZo.Functions.Calendar
{
    internal partial class Month
    {
        /// <summary>Lets go of the month's region and its days', where they were made.</summary>
        public void Dispose()
        {
            if (m_region != null) m_region.Dispose();
            m_font.Dispose();
            foreach (Day day in m_days)
                if (day != null) day.Dispose();
        }
    }
}
