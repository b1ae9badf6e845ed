namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// Summary description for iThmbDB.
    /// </summary>
    public class iThmbDB
    {
        /// <summary>
        /// Empty constructor; the class holds no state.
        /// </summary>
        public iThmbDB()
        {
        }
    }
}
